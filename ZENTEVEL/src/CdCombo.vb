' Provides a set of drop-down pickers, each a bsCombo subclass that sets up the shared base in
' Initialize and supplies its rows as a DataView from LoadData. In Initialize each one names the
' DataView columns that hold the id, the code and the name, and gives a sort expression for the
' list. Some lists come from datasets on Main.DM; others are built in memory from fixed values or
' from the system settings row. Pickers bound to a dataset that raises DataChanged subscribe in
' Initialize and unsubscribe in their Disposed handler, and they reload the whole list on any
' change. Pickers that allow adding open an edit dialog and hand back the new record's id.
Option Strict On

''' <summary>
''' Picker for diagnosis groups, sorted by CODE, with an add-item entry and an allowed empty value;
''' it keeps itself current by listening to DiagGroup changes.
''' </summary>
Public Class spCmbDiagGroup
    Inherits bsCombo

    ''' <summary>
    ''' Shadowing as ReadOnly with serialization Hidden means the designer shows the value but never
    ''' writes it into form code, and callers holding this type cannot set it; Initialize sets the
    ''' real value through MyBase.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    ''' <summary>
    ''' The MaxLength of 5 and the drop-down width of 320 only size the control; the list content
    ''' comes from LoadData.
    ''' </summary>
    Protected Overrides Sub Initialize()
        Me.Name = ""
        Me.Width = 60
        MyBase.DropDownWidth = 320
        MyBase.MaxLength = 5
        Me.FirstColumnWidth = 60
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "NAME"
        Me.cSort = "[CODE]"
        ' Records which user-data slot the last selection of this picker is tied to; the same slot
        ' constant is shared by both facility pickers below.
        Me.nLastSelectedID = UserData.TYPE.LASTSELECTED_DIAGGROUP

        ' The subscription is skipped when Main.DM is Nothing, and the Disposed handler checks the
        ' same condition, so adding and removing the handler stay paired.
        If Not Main.DM Is Nothing Then AddHandler Main.DM.DiagGroup.DataChanged, AddressOf DiagGroupChanged
        Me.AllowAddItem = True
        Me.AllowAllProviders = False
        Me.AllowDefaultItem = False
        Me.AllowEmptyValue = True
        ' This text is set even though AllowAllProviders is False here.
        Me.AllProvidersString = "All Groups"
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return Main.DM.DiagGroup.GetDataView
    End Function

    ''' <summary>
    ''' Both arguments are ignored: an insert, edit or delete of any single row triggers a full
    ''' ReloadData.
    ''' </summary>
    Public Sub DiagGroupChanged(ByVal type As DiagGroups.DataChangeType, ByVal rowid As Integer)
        Me.ReloadData()
    End Sub

    ''' <summary>
    ''' Returns the id of the group created in the dialog, or -1 when the user cancels. The reload
    ''' runs before the return, so the new row is already in the list when the id is handed back.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer

        Dim fr As New FrPatGroupEdit(0, 5)
        Dim id As Integer

        If fr.ShowDialog() = DialogResult.OK Then
            id = fr.GetGroupId
            Me.ReloadData()
        Else
            id = -1
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly once the id has been read.
        fr.Dispose()
        Return id

    End Function

    ''' <summary>
    ''' Detaching from the shared DiagGroup dataset stops that dataset from holding a reference to
    ''' this control and from calling ReloadData on it after disposal.
    ''' </summary>
    Private Sub spCmbDiagGroup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not Main.DM Is Nothing Then RemoveHandler Main.DM.DiagGroup.DataChanged, AddressOf DiagGroupChanged
    End Sub

End Class

''' <summary>
''' Diagnosis picker that draws rows whose CSTATUS is "I" in a red, bold font; it is the only picker
''' here that overrides the per-item font and brush hooks.
''' </summary>
Public Class spCmbDiagnos
    Inherits bsCombo

    ''' <summary>
    ''' Brush used for rows flagged "I" by DynamicFontBrush; it is set in Initialize and released on
    ''' dispose.
    ''' </summary>
    Private IncompleteFontBrush As Brush

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    ''' <summary>
    ''' AllowEmptyValue is shadowed as read-only above, so it is set through MyBase, which is the
    ''' only way to change it from inside this class.
    ''' </summary>
    Protected Overrides Sub Initialize()
        Me.Name = "CmProcCode"
        Me.Width = 50
        MyBase.DropDownWidth = 250
        MyBase.MaxLength = 6
        Me.FirstColumnWidth = 50
        MyBase.AllowEmptyValue = True

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "NAME"
        Me.cSort = "[CODE]"

        Me.cIgnore = "."
        ' Brushes.Red is a shared stock brush, so clearing the field on dispose only drops the
        ' reference and must not be paired with a Dispose call.
        Me.IncompleteFontBrush = Brushes.Red


    End Sub

    ''' <summary>
    ''' Clears the cached row collection and the brush reference. DiagGroup and Facility pickers
    ''' unsubscribe from events here; this picker subscribes to none.
    ''' </summary>
    Private Sub spCmbDiagnos_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        data = Nothing
        IncompleteFontBrush = Nothing
    End Sub


    ''' <summary>
    ''' Besides returning the view, this caches the underlying table's Rows in data.
    ''' DynamicFontBrush and DynamicFont index into that cache, so it must be refreshed on every
    ''' load.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView
        Dim dat As DataView = Main.DM.Diagnos.GetDataView
        data = Nothing
        data = dat.Table.Rows

        Return dat
    End Function

    ''' <summary>
    ''' For an index inside the cached rows, a CSTATUS of "I" picks the red brush and any other
    ''' value defers to the base. An index at or past data.Count, for example 12 with 12 rows, also
    ''' defers to the base instead of reading out of range.
    ''' </summary>
    Protected Overrides Function DynamicFontBrush(ByVal index As Integer) As Brush
        If index < data.Count Then
            If CStr(data(index).Item("CSTATUS")) = "I" Then
                Return IncompleteFontBrush
            Else : Return MyBase.DynamicFontBrush(index)
            End If
        Else : Return MyBase.DynamicFontBrush(index)
        End If

    End Function

    ''' <summary>
    ''' Mirrors DynamicFontBrush: the same "I" test and the same range guard, returning the shared
    ''' bold combo font instead of a brush, so a flagged row is both red and bold.
    ''' </summary>
    Protected Overrides Function DynamicFont(ByVal index As Integer) As System.Drawing.Font
        If index < data.Count Then
            If CStr(data(index).Item("CSTATUS")) = "I" Then
                Return Main.FN.FnComboBold
            Else : Return MyBase.DynamicFont(index)
            End If
        Else : Return MyBase.DynamicFont(index)
        End If
    End Function

End Class

''' <summary>
''' Employment-status picker that shows only the NAME column, sorted by name, with no add-item entry
''' and no change subscription.
''' </summary>
Public Class spCmbEmploymentStatus
    Inherits bsCombo

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Protected Overrides Sub Initialize()
        Me.Name = "CmEmploymentStatus"
        Me.Width = 50
        MyBase.DropDownWidth = 170
        MyBase.MaxLength = 20
        Me.FirstColumnWidth = 20
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "NAME"
        ' An empty name column leaves the code column as the only text source, so the list shows
        ' one column, NAME.
        Me.cNameColumn = ""
        Me.cSort = "[NAME]"

        Me.AllowAddItem = False
        Me.AllowAllProviders = False
        Me.AllowDefaultItem = False
        Me.AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return Main.DM.EmplStat.GetDataView
    End Function


End Class

''' <summary>
''' Facility picker that supports adding a facility through an edit dialog and reloads whenever the
''' Facility dataset changes.
''' </summary>
Public Class spCmbFacility
    Inherits bsCombo

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Protected Overrides Sub Initialize()
        Me.Name = "CmFacility"
        Me.Width = 50
        MyBase.DropDownWidth = 260
        MyBase.MaxLength = 5
        Me.FirstColumnWidth = 50
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "FACILITY"
        Me.cSort = "[CODE]"
        Me.nLastSelectedID = UserData.TYPE.LASTSELECTED_FACILITY

        ' Guarded by the same Main.DM check as the RemoveHandler in the Disposed handler, so both
        ' run or neither does.
        If Not Main.DM Is Nothing Then AddHandler Main.DM.Facility.DataChanged, AddressOf FacilityChanged
        Me.AllowAddItem = True
        Me.AllowAllProviders = False
        Me.AllowDefaultItem = False
        Me.AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return Main.DM.Facility.GetDataView
    End Function


    ''' <summary>
    ''' Reloads the whole list for any change type; rowid is not used.
    ''' </summary>
    Public Shadows Sub FacilityChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        Me.ReloadData()
    End Sub


    ''' <summary>
    ''' Opens a new-facility dialog and returns its id on OK, or -1 on cancel, reloading first so
    ''' the returned id is present in the list.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer
        Dim fr As New FrFacilityEdit(Main.C_NEW, 0)
        Dim id As Integer

        If fr.ShowDialog() = DialogResult.OK Then
            id = fr.GetFacilityID()
            Me.ReloadData()
        Else
            id = -1
        End If
        ' Disposed explicitly because a dialog shown modally stays undisposed after it closes.
        fr.Dispose()
        Return id
    End Function

    Private Sub spCmbFacility_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not Main.DM Is Nothing Then RemoveHandler Main.DM.Facility.DataChanged, AddressOf FacilityChanged
    End Sub

End Class

''' <summary>
''' Facility picker for filtering: same data and change handling as spCmbFacility, but it offers an
''' "All Facilities" entry, no empty value and no add-item entry.
''' </summary>
Public Class spCmbFacility2
    Inherits bsCombo

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Protected Overrides Sub Initialize()
        Me.Name = ""
        Me.Width = 60
        MyBase.DropDownWidth = 320
        MyBase.MaxLength = 5
        Me.FirstColumnWidth = 60
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "FACILITY"
        Me.cSort = "[CODE]"
        Me.nLastSelectedID = UserData.TYPE.LASTSELECTED_FACILITY

        ' Both facility pickers subscribe to the same dataset event, so one DataChanged reloads
        ' every open facility picker.
        If Not Main.DM Is Nothing Then AddHandler Main.DM.Facility.DataChanged, AddressOf FacilityChanged
        Me.AllowAddItem = False
        Me.AllowAllProviders = True
        Me.AllowDefaultItem = False
        ' Empty selection is turned off, while the all-facilities entry is turned on by
        ' AllowAllProviders above.
        Me.AllowEmptyValue = False
        Me.AllProvidersString = "All Facilities"

    End Sub

    Protected Overrides Function LoadData() As DataView
        Return Main.DM.Facility.GetDataView
    End Function


    Public Shadows Sub FacilityChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        Me.ReloadData()
    End Sub

    Private Sub spCmbFacility2_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not Main.DM Is Nothing Then RemoveHandler Main.DM.Facility.DataChanged, AddressOf FacilityChanged
    End Sub

End Class

''' <summary>
''' Fee-rate picker whose five entries take their labels from the system settings row instead of
''' from a table of rates.
''' </summary>
Public Class spCmbFeeRates
    Inherits bsCombo

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Protected Overrides Sub Initialize()

        Me.Name = "spCmbFeeRates"
        Me.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 4
        Me.FirstColumnWidth = 10
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "NAME"
        Me.cNameColumn = ""
        ' ORDER is an untyped column holding the strings "1" to "5", and with single-digit values
        ' the string sort gives the same order as a numeric sort.
        Me.cSort = "[ORDER]"

        Me.AllowAddItem = False
        Me.AllowAllProviders = False
        Me.AllowDefaultItem = False
        Me.AllowEmptyValue = True

    End Sub

    ''' <summary>
    ''' Builds an in-memory table of exactly five rows, ids 1 to 5, from RATE1 to RATE5 of the first
    ''' SysInfo row, so SysInfo must hold at least one row. The columns are added without a type, so
    ''' ids and order values are stored as strings.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView

        Dim dvs As DataView = Main.DM.SysInfo.GetDataView
        Dim dt As DataTable
        Dim dr As DataRow
        Dim name As String

        dt = New DataTable
        dt.Columns.Add("ID")
        dt.Columns.Add("ORDER")
        dt.Columns.Add("NAME")

        ' Each label is trimmed, and a blank one falls back to its own number: a RATE1 of "  Cash
        ' " shows as "Cash", while a RATE1 of "   " shows as "1".
        name = CStr(dvs.Table.Rows(0).Item("RATE1")).Trim
        If name.Length = 0 Then name = "1"
        dr = dt.NewRow
        dr.Item("ID") = 1
        dr.Item("ORDER") = "1"
        dr.Item("NAME") = name
        dt.Rows.Add(dr)

        ' Same pattern for the second rate; the five blocks differ only in the column name, the
        ' id, the order value and the fallback digit.
        name = CStr(dvs.Table.Rows(0).Item("RATE2")).Trim
        If name.Length = 0 Then name = "2"
        dr = dt.NewRow
        dr.Item("ID") = 2
        dr.Item("ORDER") = "2"
        dr.Item("NAME") = name
        dt.Rows.Add(dr)

        name = CStr(dvs.Table.Rows(0).Item("RATE3")).Trim
        If name.Length = 0 Then name = "3"
        dr = dt.NewRow
        dr.Item("ID") = 3
        dr.Item("ORDER") = "3"
        dr.Item("NAME") = name
        dt.Rows.Add(dr)

        name = CStr(dvs.Table.Rows(0).Item("RATE4")).Trim
        If name.Length = 0 Then name = "4"
        dr = dt.NewRow
        dr.Item("ID") = 4
        dr.Item("ORDER") = "4"
        dr.Item("NAME") = name
        dt.Rows.Add(dr)

        name = CStr(dvs.Table.Rows(0).Item("RATE5")).Trim
        If name.Length = 0 Then name = "5"
        dr = dt.NewRow
        dr.Item("ID") = 5
        dr.Item("ORDER") = "5"
        dr.Item("NAME") = name
        dt.Rows.Add(dr)

        ' The view gets no sort here; ordering comes from cSort "[ORDER]" set in Initialize.
        Dim dat As New DataView(dt)
        Return dat

    End Function

End Class

''' <summary>
''' Picker with two fixed choices whose ids come from Main constants, letting the user pick between
''' production data and test data.
''' </summary>
Public Class spCmbInfoType
    Inherits bsCombo

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Protected Overrides Sub Initialize()
        Me.Name = "CmPayNBillType"
        Me.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        Me.FirstColumnWidth = 10
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "NAME"
        Me.cNameColumn = ""
        Me.cSort = "[ORDER]"

        Me.AllowAddItem = False
        Me.AllowAllProviders = False
        Me.AllowDefaultItem = False
        Me.AllowEmptyValue = True
    End Sub

    ''' <summary>
    ''' The table is rebuilt on every load. The ids are the values of Main.C_ID_MEDTYPEPRODUCTION
    ''' and Main.C_ID_MEDTYPETESTDATA, stored as strings because the ID column has no type.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView
        Dim dt As New DataTable
        Dim dr As DataRow

        dt.Columns.Add("ID")
        dt.Columns.Add("ORDER")
        dt.Columns.Add("NAME")

        dr = dt.NewRow : dr.Item("ID") = Main.C_ID_MEDTYPEPRODUCTION : dr.Item("ORDER") = "1" : dr.Item("NAME") = "Production Data"
        dt.Rows.Add(dr)
        dr = dt.NewRow : dr.Item("ID") = Main.C_ID_MEDTYPETESTDATA : dr.Item("ORDER") = "2" : dr.Item("NAME") = "Test Data"
        dt.Rows.Add(dr)

        Dim dat As New DataView(dt)
        ' Blocks adding rows through the view, so any binding can only choose between the two
        ' built rows.
        dat.AllowNew = False
        Return dat

    End Function


End Class

''' <summary>
''' Insurance-type picker that lists NAME from the InsType dataset, sorted by name; it has no
''' add-item entry and does not react to changes.
''' </summary>
Public Class spCmbInsType
    Inherits bsCombo

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Protected Overrides Sub Initialize()
        Me.Name = "CmInsType"
        Me.Width = 50
        MyBase.DropDownWidth = 170
        MyBase.MaxLength = 20
        Me.FirstColumnWidth = 20
        ' Set to False first and then left untouched; unlike its siblings, this class sets none of
        ' the Allow flags in the second group.
        MyBase.AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "NAME"
        Me.cNameColumn = ""
        Me.cSort = "[NAME]"
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return Main.DM.InsType.GetDataView
    End Function


End Class

''' <summary>
''' Full insurance picker with a fourth, ADDRESS column, an add-item entry and automatic reloads
''' when the Insur dataset changes.
''' </summary>
Public Class spCmbInsurance
    Inherits bsCombo

    Protected Overrides Sub Initialize()
        Me.Name = "spCmbInsurance"
        Me.Width = 50
        MyBase.DropDownWidth = 340
        MyBase.MaxLength = 18
        Me.FirstColumnWidth = 50
        MyBase.AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "NAME"
        ' The description column feeds the fourth column enabled by IsColumn4 on the next line.
        Me.cDescColumn = "ADDRESS"
        Me.IsColumn4 = True
        Me.cSort = "[CODE]"

        If Not Main.DM Is Nothing Then AddHandler Main.DM.Insur.DataChanged, AddressOf InsurChanged
        Me.AllowAddItem = True
        Me.AllowAllProviders = False
        Me.AllowDefaultItem = False
        ' AllowEmptyValue is False a few lines above and True here; this later assignment is the
        ' one in effect.
        Me.AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return Main.DM.Insur.GetDataView
    End Function


    ''' <summary>
    ''' Every Insur change reloads the list; the change type and row id are ignored.
    ''' </summary>
    Public Sub InsurChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        Me.ReloadData()
    End Sub

    ''' <summary>
    ''' Returns the new insurance id when the dialog ends with OK, or -1 otherwise.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer

        Dim fr As New FrInsurEdit(0)
        Dim id As Integer

        fr.ShowDialog()
        ' After ShowDialog returns, the form's DialogResult property holds the same value
        ' ShowDialog returned, so this check behaves like the ones in the other pickers.
        If fr.DialogResult = DialogResult.OK Then
            id = fr.GetInsuranceID()
            Me.ReloadData()
        Else : id = -1
        End If
        fr.Dispose()
        Return id

    End Function

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    ''' <summary>
    ''' Removes the handler added in Initialize under the same Main.DM guard, so the shared Insur
    ''' dataset stops calling into a disposed control.
    ''' </summary>
    Private Sub spCmbInsurance_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not Main.DM Is Nothing Then RemoveHandler Main.DM.Insur.DataChanged, AddressOf InsurChanged
    End Sub

End Class

''' <summary>
''' Picker with four fixed entries, ids 1 to 4, for the kind of identifier being chosen; it has no
''' add-item entry and no empty value.
''' </summary>
Public Class spCmbInsurance1500
    Inherits bsCombo

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(True)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(True)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(True)> Public Shadows ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(True)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Protected Overrides Sub Initialize()
        Me.Name = "CmInsurance1500"
        Me.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        Me.FirstColumnWidth = 10
        MyBase.AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "NAME"
        Me.cNameColumn = ""
        Me.cSort = "[ORDER]"

    End Sub

    ''' <summary>
    ''' Rows are rebuilt on every load with string ids "1" to "4" and matching single-digit ORDER
    ''' strings, so the string sort by ORDER keeps the order in which they are added.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView
        Dim dt As New DataTable
        Dim dr As DataRow

        dt.Columns.Add("ID")
        dt.Columns.Add("ORDER")
        dt.Columns.Add("NAME")

        dr = dt.NewRow : dr.Item("ID") = 1 : dr.Item("ORDER") = "1" : dr.Item("NAME") = "Tax ID"
        dt.Rows.Add(dr)
        dr = dt.NewRow : dr.Item("ID") = 2 : dr.Item("ORDER") = "2" : dr.Item("NAME") = "UPIN"
        dt.Rows.Add(dr)
        dr = dt.NewRow : dr.Item("ID") = 3 : dr.Item("ORDER") = "3" : dr.Item("NAME") = "License #"
        dt.Rows.Add(dr)
        dr = dt.NewRow : dr.Item("ID") = 4 : dr.Item("ORDER") = "4" : dr.Item("NAME") = "Anesthesia"
        dt.Rows.Add(dr)

        Dim dat As New DataView(dt)
        Return dat

    End Function

End Class

''' <summary>
''' Second insurance picker over the same Insur dataset, showing CODE and NAME without the address
''' column; it remembers the last selection and allows a default item.
''' </summary>
Public Class spCmbInsurance2
    Inherits bsCombo

    Protected Overrides Sub Initialize()
        ' The name is the same as the one spCmbInsurance sets for itself.
        Me.Name = "spCmbInsurance"
        Me.Width = 50
        MyBase.DropDownWidth = 250
        MyBase.MaxLength = 18
        Me.FirstColumnWidth = 120
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "CODE"
        Me.cNameColumn = "NAME"
        Me.cSort = "[CODE]"
        ' Ties this picker to the last-selected-insurance user setting.
        Me.nLastSelectedID = UserData.TYPE.LASTSELECTED_INSURANCE

        ' No DataChanged handler is registered in this class, so it does not reload through an
        ' event when Insur changes, unlike spCmbInsurance.
        Me.AllowAddItem = False
        Me.AllowAllProviders = False
        Me.AllowDefaultItem = True
        Me.AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return Main.DM.Insur.GetDataView
    End Function

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(True)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(True)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(True)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

End Class

''' <summary>
''' Picker of insurance id types loaded from InsIdTypes, showing NAME first and CODE second, in the
''' order the id types are returned.
''' </summary>
Public Class spCmbInsurance33Ref
    Inherits bsCombo

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Protected Overrides Sub Initialize()
        Me.Name = "CmInsurance1500"
        Me.Width = 90
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        Me.FirstColumnWidth = 80
        MyBase.AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.cIdColumn = "ID"
        Me.cCodeColumn = "NAME"
        ' The columns are swapped compared with most pickers: NAME sits in the code slot and CODE
        ' in the name slot.
        Me.cNameColumn = "CODE"
        Me.cSort = "[ORDER]"
        ' Raised to 50 so a long list of id types can show without scrolling in most cases.
        Me.MaxDropDownItems = 50
    End Sub

    ''' <summary>
    ''' Builds a table with one row per id type, where ORDER is the loop position. An empty
    ''' collection gives an empty view.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim arIdTypes As arInsIdTypes

        dt.Columns.Add("ID")
        ' ORDER is the only typed column, so the sort is numeric: with twelve entries, 10 and 11
        ' sort after 9, where a string sort would put "10" before "2".
        dt.Columns.Add("ORDER", GetType(Integer))
        dt.Columns.Add("NAME")
        dt.Columns.Add("CODE")

        arIdTypes = Main.DM.InsIdTypes.GetInsIdTypes()
        For i As Integer = 0 To arIdTypes.Count - 1
            dr = dt.NewRow()
            dr.Item("ID") = arIdTypes(i).Id
            ' The formatted string, for example "7" for i = 7, is converted back to the integer 7
            ' by the Integer column, so ORDER follows the collection order exactly.
            dr.Item("ORDER") = i.ToString("####0")
            dr.Item("NAME") = arIdTypes(i).Name
            dr.Item("CODE") = arIdTypes(i).Code
            dt.Rows.Add(dr)
        Next

        Return New DataView(dt)
    End Function

End Class
