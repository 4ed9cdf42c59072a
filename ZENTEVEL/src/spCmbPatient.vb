' Lists patients by name from a single query that combines existing patient records seen in
' scheduling with scheduling entries flagged as new patients. There is no change subscription and
' no add-item entry, so the list shows the data as of the last load.
Imports System.ComponentModel

Public Class spCmbPatient
    Inherits bsCombo

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Name = "spCmbPatient"
        Me.Width = 130
        MyBase.DropDownWidth = 200
        MyBase.MaxLength = 4
        FirstColumnWidth = 130
        AllowEmptyValue = True

        cIdColumn = "ID"
        cCodeColumn = "NAME"
        cNameColumn = ""
        cSort = "[NAME]"

        AllowAddItem = False
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        ' The first part takes PATIENT1 rows whose ID appears as a positive IDPAT in SCHEDPAT,
        ' grouped so each ID counts once. The second part takes SCHEDPAT rows flagged ISNEWPAT, so
        ' its ID column carries SCHEDPAT.ID. Names are trimmed and joined as "LAST, FIRST", so
        ' "Abc " and " Def" give "Abc, Def". UNION ALL keeps rows that appear in both parts.
        Return DM.GetData("select ID,alltrim(PATIENT1.LASTNAME)+', ' + alltrim(PATIENT1.FIRSTNAME) as NAME from PATIENT1 where ID in (select IDPAT from SCHEDPAT where IDPAT>0 group by IDPAT) union all (select ID, alltrim(SCHEDPAT.LASTNAME)+', ' + alltrim(SCHEDPAT.FIRSTNAME) as NAME from SCHEDPAT where ISNEWPAT) order by NAME ")
    End Function

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class
