' Defines designer-placed combo box controls. Each one subclasses bsCombo or bsComboAr and
' overrides two methods. Initialize fixes the width, the dropdown settings, the Allow flags and,
' in most classes, the column mapping. LoadData returns the DataView to list, taken either from a
' DM collection's GetDataView or from SQL passed to DM.GetData. The column names set in Initialize
' must match the columns or aliases that LoadData returns. Some controls subscribe to a
' DataChanged event and unsubscribe when disposed, and some open an add or edit dialog and then
' call ReloadData.
#Region "Imports"

Imports ZENTEVEL.Fields
Imports System.Data
Imports System.ComponentModel
Imports ZENTEVEL.Classes

#End Region

#Region "Actually Add them to form in Designer"
''' <summary>
''' Lists the enabled PRIORAUT rows of one patient. It fills the three-column ComboRows layout of
''' bsComboAr instead of using the cIdColumn mapping. IdPatient must be set before data loads,
''' because LoadData, GetPatientFullName and the edit dialog all use it.
''' </summary>
Public Class spCmbPriorAut
    Inherits bsComboAr


    ''' <summary>
    ''' Patient key spliced into both queries. Being an Integer, its text is only digits and an
    ''' optional sign. At its default of 0, the list holds only rows whose IDPATIENT is 0.
    ''' </summary>
    Public IdPatient As Integer
    ''' <summary>
    ''' Filled by GetPatientFullName just before the edit dialog opens. In this class it is read
    ''' only when constructing FrPriorAut.
    ''' </summary>
    Public PatientFullName As String = ""

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Shadows the base property with a read-only, browsable, non-serialized version. The property
    ''' grid shows the value but cannot change it, and the designer writes nothing for it, so the
    ''' value fixed in Initialize stands. Every class here repeats this for DropDownStyle, MaxLength
    ''' and DropDownWidth. Because of the shadowing, Initialize must assign these through MyBase.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Overloads ReadOnly Property DropDownStyle() As System.Windows.Forms.ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    ''' <summary>
    ''' Returns before changing anything when DM is Nothing, which leaves the base defaults in
    ''' place. AllowEmptyValue ends up True, since the last assignment is the one that holds.
    ''' </summary>
    Protected Overrides Sub Initialize()
        If DM Is Nothing Then Return

        ' Width is not shadowed, but MaxLength, DropDownWidth and DropDownStyle are read-only in
        ' this class. That is why all four go through MyBase.
        MyBase.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        AllowEmptyValue = False
        AllowAddItem = False
        AllowEditItem = True
        AllowDefaultItem = False

        AllowEmptyValue = True
    End Sub

    ''' <summary>
    ''' Returns ID, CODE, NAME and DESC per row, ordered by CODE. NAME pairs VISITED with MAXVISITS:
    ''' str(...,5,0) renders each value five characters wide with no decimals, and alltrim strips
    ''' the padding. For example, VISITED 3 and MAXVISITS 10 give "3 of 10". DESC is MAXDATE
    ''' converted to text by dtoc.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView
        Dim vDv As DataView
        vDv = DM.GetData("select ID, " + _
                                "CODE, " + _
                                "alltrim(str(VISITED,5,0)) + ' of ' + alltrim(str(MAXVISITS,5,0)) as NAME , " + _
                                "dtoc(MAXDATE) as DESC " + _
                         "from PRIORAUT " + _
                         "where !ISDISABLED and IDPATIENT=" + IdPatient.ToString() + _
                         " order by CODE")
        ' ComboRows is replaced on every load and set up with columns 1 to 3 enabled at widths 80,
        ' 55 and 60. This happens before the view is returned.
        ComboRows = New arComboRows()
        ComboRows.IsColumn1 = True
        ComboRows.IsColumn2 = True
        ComboRows.IsColumn3 = True
        ComboRows.Column1Width = 80
        ComboRows.Column2Width = 55
        ComboRows.Column3Width = 60

        Return vDv
    End Function

    ''' <summary>
    ''' Fetches the patient's name, runs FrPriorAut for this patient through RF.RunModal, then
    ''' reloads so changes made in the form are listed. Value is assigned only when the form reports
    ''' a newly added row with a positive id. This happens after ReloadData, so that id is matched
    ''' against the refreshed rows. The form's properties are read before Dispose, and the method
    ''' returns 0 on every path.
    ''' </summary>
    Protected Overrides Function OnEditItemSelected() As Int32
        Dim vFrm As FrPriorAut
        GetPatientFullName()
        vFrm = New FrPriorAut(IdPatient, PatientFullName)

        RF.RunModal(vFrm)

        ReLoadData()

        If vFrm.IsAddedNewPriorForPatient AndAlso vFrm.IdAddedNewPriorForPatient > 0 Then
            Value = vFrm.IdAddedNewPriorForPatient
        End If

        vFrm.Dispose()
        Return 0

    End Function

#Region " Functions "

    ''' <summary>
    ''' Joins the trimmed LASTNAME and FIRSTNAME of the PATIENT1 row with IdPatient as "Last,
    ''' First". For example, "Ab  " and "Cd " give "Ab, Cd". Rows(0) is read without a count check,
    ''' so with no matching row the DataRowCollection indexer throws.
    ''' </summary>
    Private Sub GetPatientFullName()
        Dim vDv As DataView = DM.GetData("select alltrim(PATIENT1.LASTNAME)+', ' + alltrim(PATIENT1.FIRSTNAME) as NAME from PATIENT1 where id=" + IdPatient.ToString)
        PatientFullName = CStr(vDv.Table.Rows(0).Item("NAME"))
    End Sub


#End Region

End Class

''' <summary>
''' Lists the rows of DM.ProcCode.GetDataView, mapped to ID, CODE and NAME. It has no add or edit
''' handler and no DataChanged subscription.
''' </summary>
Public Class spCmbProcCode
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    ''' <summary>
    ''' AllowEmptyValue is also shadowed read-only here. Initialize therefore writes
    ''' MyBase.AllowEmptyValue, because a plain assignment would bind to this read-only property and
    ''' not compile.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property

#Region "Initialize"
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property


    ''' <summary>
    ''' Unlike most classes in this file, DropDownStyle is not set here, so it keeps whatever the
    ''' base class gives it. MaxLength 8 allows an eight-character code, and the 600-wide dropdown
    ''' is the widest in this file.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Name = "CmProcCode"
        MyBase.Width = 80
        MyBase.DropDownWidth = 600
        MyBase.MaxLength = 8
        Me.FirstColumnWidth = 70
        MyBase.AllowEmptyValue = True
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.ProcCode.GetDataView
    End Function

#End Region
End Class

''' <summary>
''' Lists DM.ProcGroup rows by CODE. It reloads whenever DM.ProcGroup raises DataChanged and can
''' create a new entry through FrPatGroupEdit.
''' </summary>
Public Class spCmbProcGroup
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    ''' <summary>
    ''' The subscription to DM.ProcGroup.DataChanged happens only when DM exists. The matching
    ''' RemoveHandler in the Disposed handler stops the event source from holding this control and
    ''' calling ReloadData after disposal. DropDownList limits selection to listed rows.
    ''' </summary>
    Protected Overrides Sub Initialize()

        MyBase.Name = ""
        MyBase.Width = 60
        MyBase.DropDownWidth = 320
        MyBase.MaxLength = 5
        Me.FirstColumnWidth = 60
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"
        nLastSelectedID = UserData.TYPE.LASTSELECTED_PROCGROUP

        If DM IsNot Nothing Then
            AddHandler DM.ProcGroup.DataChanged, AddressOf Me.ProcGroupChanged
        End If

        AllowAddItem = True
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
        AllProvidersString = "All Groups"


    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.ProcGroup.GetDataView
    End Function

    ''' <summary>
    ''' Ignores both the change type and the row id, so any change reloads the whole list.
    ''' </summary>
    Sub ProcGroupChanged(ByVal type As ProcGroups.DataChangeType, ByVal rowid As Integer)
        ReloadData()
    End Sub

    ''' <summary>
    ''' AddressOf on the same method and instance produces an equal delegate, so RemoveHandler finds
    ''' and detaches the one added in Initialize.
    ''' </summary>
    Private Sub spCmbProcGroup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not DM Is Nothing Then RemoveHandler DM.ProcGroup.DataChanged, AddressOf ProcGroupChanged
    End Sub

    ''' <summary>
    ''' Opens FrPatGroupEdit for GroupKind.SelfPay. On OK it reads GetGroupId and reloads, so the
    ''' new row is in the list before the id is returned. On any other dialog result it returns -1.
    ''' The id is read before Dispose, and ShowDialog does not dispose a form on close, so the form
    ''' is disposed explicitly on both paths.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Int32
        ' need to openform for adding groups
        Dim vFrm As FrPatGroupEdit
        Dim vIdNewGroup As Int32
        vFrm = New FrPatGroupEdit(0, GroupKind.SelfPay)

        If vFrm.ShowDialog = DialogResult.OK Then
            vIdNewGroup = vFrm.GetGroupId
            ReloadData()
        Else
            vIdNewGroup = -1
        End If
        vFrm.Dispose()
        Return vIdNewGroup
    End Function

End Class

''' <summary>
''' Same structure as spCmbProcGroup, but over DM.ProcPush and its DataChanged event, and it creates
''' entries with GroupKind.ProcPush.
''' </summary>
Public Class spCmbProcPush
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

#Region "Initialize"


    ''' <summary>
    ''' Differs from spCmbProcGroup's setup only in the LASTSELECTED_PROCPUSH key and the
    ''' DM.ProcPush subscription. The subscription is again skipped when DM is Nothing.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Name = ""
        MyBase.Width = 60
        MyBase.DropDownWidth = 320
        MyBase.MaxLength = 5
        Me.FirstColumnWidth = 60
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"
        nLastSelectedID = UserData.TYPE.LASTSELECTED_PROCPUSH

        If DM IsNot Nothing Then
            AddHandler DM.ProcPush.DataChanged, AddressOf Me.ProcPushChanged
        End If

        AllowAddItem = True
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
        AllProvidersString = "All Groups"

    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.ProcPush.GetDataView
    End Function

    ''' <summary>
    ''' Its parameter uses ProcPush.DataChangeType so the signature matches the
    ''' DM.ProcPush.DataChanged event. Any change reloads the list.
    ''' </summary>
    Sub ProcPushChanged(ByVal type As ProcPush.DataChangeType, ByVal rowid As Integer)
        ReloadData()
    End Sub

    Private Sub spCmbProcPush_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not DM Is Nothing Then RemoveHandler DM.ProcPush.DataChanged, AddressOf ProcPushChanged
    End Sub

    ''' <summary>
    ''' Returns the id from GetGroupId after reloading when the dialog returns OK, otherwise -1. The
    ''' form is disposed on both paths.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Int32
        ' need to openform for adding groups
        Dim vFrm As FrPatGroupEdit
        Dim vIdNewGroup As Int32
        vFrm = New FrPatGroupEdit(0, GroupKind.ProcPush)

        If vFrm.ShowDialog = DialogResult.OK Then
            vIdNewGroup = vFrm.GetGroupId
            ReloadData()
        Else
            vIdNewGroup = -1
        End If
        vFrm.Dispose()
        Return vIdNewGroup
    End Function


#End Region
End Class


''' <summary>
''' Lists PHYS rows with the joined name aliased as FULLNAME. The two public flags choose which
''' query LoadData runs, so they must be set before data loads.
''' </summary>
Public Class spCmbProvider

    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' When True, ROOM rows are listed together with PROVIDER rows.
    ''' </summary>
    Public IsShowRoom As Boolean
    ''' <summary>
    ''' Consulted only when IsShowRoom is True. It then excludes rows whose SCHEDPROV entry has
    ''' dissched set.
    ''' </summary>
    Public IsShowActiveProviderOnly As Boolean

    ''' <summary>
    ''' cNameColumn is "FULLNAME" to match the alias that all three LoadData queries produce.
    ''' AllowAllProviders is True here, while spCmbProvider2 sets it False.
    ''' </summary>
    Protected Overrides Sub Initialize()

        MyBase.Name = "CmProvider"
        MyBase.Width = 100
        MyBase.DropDownWidth = 250
        MyBase.MaxLength = 18
        Me.FirstColumnWidth = 40
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "FULLNAME"
        cSort = "[CODE]"
        nLastSelectedID = UserData.TYPE.LASTSELECTED_PROVIDER

        AllowDefaultItem = False
        AllowAddItem = False
        AllowEmptyValue = False
        AllowAllProviders = True
    End Sub

    ''' <summary>
    ''' IsShowRoom combined with IsShowActiveProviderOnly joins SCHEDPROV and orders by last name,
    ''' then first name. IsShowRoom alone lists PROVIDER or ROOM rows by CODE, and otherwise only
    ''' PROVIDER rows are listed by CODE. Each query places SC.GetUserFilterIn directly after the ID
    ''' column, so its text completes the condition on ID.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView
        Dim vDv As DataView

        If IsShowRoom Then
            If IsShowActiveProviderOnly Then

                ' The LEFT JOIN keeps providers and rooms that have no SCHEDPROV row. For those
                ' rows dissched is null, and the IS NULL test admits them, while rows with
                ' dissched true are dropped.
                vDv = DM.GetData("select PHYS.ID,PHYS.CODE,alltrim(PHYS.LASTNAME)+ ', ' + alltrim(PHYS.FIRSTNAME) as FULLNAME from PHYS LEFT JOIN SCHEDPROV ON  SCHEDPROV.idprov = phys.id  where (PROVIDER OR ROOM) AND ((NOT SCHEDPROV.dissched) OR  (SCHEDPROV.dissched is null)) and PHYS.ID" + SC.GetUserFilterIn + "order by PHYS.LASTNAME,PHYS.FIRSTNAME")
            Else
                vDv = DM.GetData("select ID,CODE, alltrim(LASTNAME)+ ', ' + alltrim(FIRSTNAME) as FULLNAME, PROVIDER from PHYS where (PROVIDER or ROOM) and ID" + SC.GetUserFilterIn + "order by CODE,FULLNAME")

            End If
        Else
            vDv = DM.GetData("select ID,CODE, alltrim(LASTNAME)+ ', ' + alltrim(FIRSTNAME) as FULLNAME, PROVIDER from PHYS where PROVIDER and ID" + SC.GetUserFilterIn + "order by CODE,FULLNAME")

        End If

        Return vDv
    End Function

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
 Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

End Class

''' <summary>
''' Lists only PROVIDER rows, ordered by CODE, and adds helpers that return the selected entry's
''' code and name as text. AllowEmptyValue is True, unlike spCmbProvider.
''' </summary>
Public Class spCmbProvider2
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Me.Name = "CmProvider"
        Me.Width = 50
        MyBase.DropDownWidth = 200
        MyBase.MaxLength = 18
        Me.FirstColumnWidth = 50
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "FULLNAME"
        Me.cSort = "[CODE]"
        AllowAddItem = False
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
        nLastSelectedID = UserData.TYPE.LASTSELECTED_PROVIDER
    End Sub

    Protected Overrides Function LoadData() As DataView
        ' CODE and FULLNAME are the second and third query columns. GetCode and GetFullName read
        ' ItemsCol2 and ItemsCol3.
        Return DM.GetData("select ID,CODE,alltrim(LASTNAME)+', '+alltrim(FIRSTNAME) as FULLNAME,PROVIDER from PHYS where PROVIDER and ID" + SC.GetUserFilterIn + " order by CODE")
    End Function

    ''' <summary>
    ''' When SelectedIndex is 0, returns an empty string instead of a column value. Otherwise it
    ''' returns the ItemsCol2 entry at the selected index, converted to text with surrounding spaces
    ''' removed.
    ''' </summary>
    Function GetCode() As String
        If Me.SelectedIndex = 0 Then
            Return ""
        Else
            Return ItemsCol2(Me.SelectedIndex).ToString.Trim
        End If
    End Function

    ''' <summary>
    ''' Same index-0 rule as GetCode, but reads ItemsCol3 and trims the result.
    ''' </summary>
    Function GetFullName() As String
        If Me.SelectedIndex = 0 Then
            Return ""
        Else
            Return ItemsCol3(Me.SelectedIndex).ToString.Trim
        End If
    End Function

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

End Class

''' <summary>
''' Provider list like spCmbProvider2, with a 250-wide dropdown. It sets only AllowDefaultItem and
''' AllowEmptyValue, so AllowAddItem, AllowAllProviders and nLastSelectedID stay at base defaults.
''' </summary>
Public Class spCmbProvider3
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
  Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property


#Region "Initialize"
    Protected Overrides Sub Initialize()
        Me.Name = "CmProvider"
        Me.Width = 50
        MyBase.DropDownWidth = 250
        MyBase.MaxLength = 18
        Me.FirstColumnWidth = 50
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "FULLNAME"
        Me.cSort = "[CODE]"
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        ' This query has no order by clause, unlike the other PHYS queries in this file.
        Return DM.GetData("select ID,CODE, alltrim(LASTNAME)+ ', ' + alltrim(FIRSTNAME) as FULLNAME, PROVIDER from PHYS where PROVIDER and ID" + SC.GetUserFilterIn)
    End Function
#End Region
End Class

''' <summary>
''' Lists DM.ProvNPI rows mapped to ID, CODE and NAME, with a two-character MaxLength and a 20-wide
''' first column.
''' </summary>
Public Class spCmbProvNPI
    Inherits bsCombo

    ''' <summary>
    ''' The body is empty, but Visual Basic still calls the parameterless base constructor
    ''' implicitly. The result is the same as the explicit MyBase.New call in the other classes.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

    End Sub
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    ''' <summary>
    ''' Shadowed read-only like the three layout properties, so Initialize sets it through MyBase.
    ''' </summary>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property


    ''' <summary>
    ''' Returns the base _Desc field under this name. spCmbServTp exposes _Desc through a property
    ''' of the same name.
    ''' </summary>
    ReadOnly Property ServTpName() As String
        Get
            Return _Desc
        End Get
    End Property


#Region "Initialize"
    Protected Overrides Sub Initialize()
        MyBase.Name = "CmProvNPI"
        MyBase.Width = 50
        MyBase.DropDownWidth = 170
        MyBase.MaxLength = 2
        Me.FirstColumnWidth = 20
        MyBase.AllowEmptyValue = True
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"

    End Sub
    Protected Overrides Function LoadData() As DataView
        Return DM.ProvNPI.GetDataView
    End Function
#End Region
End Class

''' <summary>
''' Lists PHYS rows flagged PROVREF. It reloads when DM.Phys raises DataChanged and can add an entry
''' through FrPhysRefEdit.
''' </summary>
Public Class spCmbReferring
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

#Region "Initialize"
    ''' <summary>
    ''' AllowEmptyValue is not shadowed in this class, so Me.AllowEmptyValue reaches the base
    ''' property. It is assigned twice and ends True. The DM.Phys subscription is made only when DM
    ''' exists and is removed in the Disposed handler.
    ''' </summary>
    Protected Overrides Sub Initialize()
        Me.Name = "spCmbReferring"
        Me.Width = 50
        MyBase.DropDownWidth = 180
        MyBase.MaxLength = 18
        Me.FirstColumnWidth = 60
        Me.AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "NAME"
        Me.cSort = "[CODE]"

        If DM IsNot Nothing Then
            AddHandler DM.Phys.DataChanged, AddressOf Me.PhysChanged
        End If

        AllowAddItem = True
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        ' padr pads the joined "Last, First" text to 60 characters, so every NAME has the same
        ' length. For example, "Ab, Cd" becomes those six characters followed by 54 spaces.
        Return DM.GetData("select ID, CODE, padr(alltrim(LASTNAME)+', '+alltrim(FIRSTNAME),60) as NAME from PHYS where PROVREF order by CODE")
    End Function

    ''' <summary>
    ''' Its parameter uses bsDbfDataset.DataChangeType to match DM.Phys.DataChanged. Any PHYS change
    ''' reloads the list, whether or not the row is flagged PROVREF.
    ''' </summary>
    Sub PhysChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        ReloadData()
    End Sub

    Private Sub spCmbReferring_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not DM Is Nothing Then RemoveHandler DM.Phys.DataChanged, AddressOf PhysChanged
    End Sub

    ''' <summary>
    ''' On OK it reads GetPhysID and reloads so the new row is listed, then returns that id. Any
    ''' other dialog result returns -1. Setting vFrm to Nothing after Dispose only clears the local
    ''' variable.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Int32
        Dim vFrm As FrPhysRefEdit = New FrPhysRefEdit(0)
        Dim vIdNewPhys As Int32
        If vFrm.ShowDialog = DialogResult.OK Then
            vIdNewPhys = vFrm.GetPhysID
            ReloadData()
        Else
            vIdNewPhys = -1
        End If
        vFrm.Dispose()
        vFrm = Nothing
        Return vIdNewPhys
    End Function


#End Region

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property


End Class

''' <summary>
''' Lists DM.PatIns rows using NAME as both the code column and the sort key. The name column is
''' left empty.
''' </summary>
Public Class spCmbReleation
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <Browsable(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property


#Region "Initialize"
    ''' <summary>
    ''' AllowEmptyValue is False here and is set through MyBase because this class shadows it as
    ''' read-only. MaxLength 20 allows longer entries than the two-character code combos.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Name = "CmReleation"
        MyBase.Width = 50
        MyBase.DropDownWidth = 170
        MyBase.MaxLength = 20
        Me.FirstColumnWidth = 20
        MyBase.AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID"
        cCodeColumn = "NAME"
        cNameColumn = ""
        cSort = "[NAME]"
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.PatIns.GetDataView
    End Function
#End Region
End Class

''' <summary>
''' Lists DM.ServPl rows by CODE with a two-character MaxLength. ServPlName exposes the base _Desc
''' field.
''' </summary>
Public Class spCmbServPl
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    ReadOnly Property ServPlName() As String
        Get
            Return _Desc
        End Get
    End Property


#Region "Initialize"

    ''' <summary>
    ''' DropDownStyle is not set here, so it keeps the base default. AllowEmptyValue is written
    ''' through MyBase because of the read-only shadow above.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Name = "CmServPl"
        MyBase.Width = 50
        MyBase.DropDownWidth = 300
        MyBase.MaxLength = 2
        Me.FirstColumnWidth = 20
        MyBase.AllowEmptyValue = True
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.ServPl.GetDataView
    End Function

#End Region
End Class

''' <summary>
''' Lists DM.ServTp rows by CODE with a two-character MaxLength. ServTpName exposes the base _Desc
''' field.
''' </summary>
Public Class spCmbServTp
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <Browsable(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
       Overloads ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    ReadOnly Property ServTpName() As String
        Get
            Return _Desc
        End Get
    End Property


#Region "Initialize"
    Protected Overrides Sub Initialize()
        MyBase.Name = "CmServTp"
        MyBase.Width = 50
        MyBase.DropDownWidth = 170
        MyBase.MaxLength = 2
        Me.FirstColumnWidth = 20
        MyBase.AllowEmptyValue = True
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"

    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.ServTp.GetDataView
    End Function
#End Region
End Class

''' <summary>
''' Lists DM.States rows by CODE with a two-character MaxLength and a 30-wide first column.
''' StatesName exposes the base _Desc field.
''' </summary>
Public Class spCmbStates
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <Browsable(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
   Overloads ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
  Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    ReadOnly Property StatesName() As String
        Get
            Return _Desc
        End Get
    End Property


#Region "Initialize"
    Protected Overrides Sub Initialize()
        MyBase.Name = "CmStates"
        MyBase.Width = 50
        MyBase.DropDownWidth = 135
        MyBase.MaxLength = 2
        Me.FirstColumnWidth = 30
        MyBase.AllowEmptyValue = True
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"

    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.States.GetDataView
    End Function
#End Region
End Class

''' <summary>
''' Maps the name column to FEE and the description column to UNITS. This is the only class in this
''' file that sets cDescColumn.
''' </summary>
Public Class spCmbUBCodes
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property


#Region "Initialize"
    ''' <summary>
    ''' AllowEmptyValue is not shadowed here, so it is assigned directly, and both assignments set
    ''' it True. DropDownStyle keeps the base default.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Name = "CmUBCodes"
        MyBase.Width = 50
        MyBase.DropDownWidth = 200
        MyBase.MaxLength = 4
        Me.FirstColumnWidth = 50

        AllowEmptyValue = True
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "FEE"
        cDescColumn = "UNITS"
        cSort = "[CODE]"


        AllowAddItem = False
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.UBCodes.GetDataView
    End Function

#End Region
End Class

''' <summary>
''' Lists DM.UBRevs rows with a four-character MaxLength. AllowAddItem and AllowDefaultItem are off,
''' so no add handler is needed.
''' </summary>
Public Class spCmbUBRevs
    Inherits bsCombo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
    End Sub

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Overloads ReadOnly Property MaxLength() As Int32
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
 Overloads ReadOnly Property DropDownWidth() As Int32
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

#Region "Initialize"
    Protected Overrides Sub Initialize()
        MyBase.Name = "CmUBRevs"
        MyBase.Width = 50
        MyBase.DropDownWidth = 200
        MyBase.MaxLength = 4
        Me.FirstColumnWidth = 50
        AllowEmptyValue = True
        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        ' Gives two sort keys, CODE then NAME, so rows with equal CODE are ordered by NAME. Every
        ' other class here sorts on a single bracketed column.
        cSort = "CODE, NAME"

        AllowAddItem = False
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True

    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.UBRevs.GetDataView
    End Function
#End Region
End Class

#End Region
