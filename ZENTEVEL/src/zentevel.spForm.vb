''' <summary>
''' Collects diagnosis codes into a duplicate-free numbered list and turns each service's codes into
''' 1-based pointers into that list. The rest of the file supplies WinForms controls: two
''' border-drawing controls, bsCombo subclasses, an owner-drawn color picker, and a four-column
''' insurance combo. spArrayUnique.Add must receive every code before GetDiagPointers runs, because
''' a pointer is a position in ArDiags. Each bsCombo subclass fixes its column keys, widths and
''' flags in Initialize and returns its rows from LoadData. Where OnAddItemSelected is overridden,
''' it opens an edit dialog and reloads. The two patient-based combos need their patient id set
''' before their rows are loaded.
''' </summary>
Public Class spArrayUnique
    Public ArDiags As New ArrayList
    Public ArSites As New ArrayList
    ''' <summary>
    ''' Returns the 1-based positions in ArDiags of the service's six codes, ascending and
    ''' space-separated. Codes that are blank or not found give 0 and are left out. Example: ArDiags
    ''' = {A, B, C}, DiagCode1 = C, DiagCode2 = A, others blank gives 3 and 1, which sort to "1 3".
    ''' With IsOnly1st it returns only the lowest pointer, still followed by its trailing space,
    ''' because the early return skips the Trim.
    ''' </summary>
    Public Function GetDiagPointers(ByVal Service As RptCMS1500Data.Service, ByVal IsOnly1st As Boolean) As String
        Dim n, i, nDiag1, nDiag2, nDiag3, nDiag4, nDiag5, nDiag6 As Integer
        Dim fSwap As Boolean
        Dim sRet As String
        nDiag1 = 0 : nDiag2 = 0 : nDiag3 = 0 : nDiag4 = 0
        ' nDiag5 and nDiag6 are not reset above but start at 0 as Integer locals. A code equal to
        ' a blank string never matches, so its pointer stays 0.
        For i = 0 To ArDiags.Count - 1
            If Service.DiagCode1 <> "" AndAlso CType(ArDiags(i), String) = Service.DiagCode1 Then nDiag1 = i + 1
            If Service.DiagCode2 <> "" AndAlso CType(ArDiags(i), String) = Service.DiagCode2 Then nDiag2 = i + 1
            If Service.DiagCode3 <> "" AndAlso CType(ArDiags(i), String) = Service.DiagCode3 Then nDiag3 = i + 1
            If Service.DiagCode4 <> "" AndAlso CType(ArDiags(i), String) = Service.DiagCode4 Then nDiag4 = i + 1
            If Service.DiagCode5 <> "" AndAlso CType(ArDiags(i), String) = Service.DiagCode5 Then nDiag5 = i + 1
            If Service.DiagCode6 <> "" AndAlso CType(ArDiags(i), String) = Service.DiagCode6 Then nDiag6 = i + 1
        Next i
        ' Adjacent compare-and-swap passes repeat until a pass leaves fSwap False. The loop can
        ' exit only when nDiag1 <= nDiag2 <= ... <= nDiag6, so every zero (unmatched) pointer ends
        ' up first.
        fSwap = True
        Do While fSwap
            fSwap = False
            If nDiag1 > nDiag2 Then
                Main.swap(nDiag1, nDiag2) : fSwap = True
            End If
            If nDiag2 > nDiag3 Then
                Main.swap(nDiag2, nDiag3) : fSwap = True
            End If
            If nDiag3 > nDiag4 Then
                Main.swap(nDiag3, nDiag4) : fSwap = True
            End If
            If nDiag4 > nDiag5 Then
                Main.swap(nDiag4, nDiag5) : fSwap = True
            End If
            If nDiag5 > nDiag6 Then
                Main.swap(nDiag5, nDiag6) : fSwap = True
            End If
        Loop
        ' Zeros are skipped, so only real pointers reach the string. Two service codes with the
        ' same text both get the same pointer, for example "1 1".
        sRet = ""
        If nDiag1 > 0 Then
            sRet = sRet & nDiag1.ToString & " "
            If IsOnly1st Then Return sRet
        End If
        If nDiag2 > 0 Then
            sRet = sRet & nDiag2.ToString & " "
            If IsOnly1st Then Return sRet
        End If
        If nDiag3 > 0 Then
            sRet = sRet & nDiag3.ToString & " "
            If IsOnly1st Then Return sRet
        End If
        If nDiag4 > 0 Then
            sRet = sRet & nDiag4.ToString & " "
            If IsOnly1st Then Return sRet
        End If
        If nDiag5 > 0 Then
            sRet = sRet & nDiag5.ToString & " "
            If IsOnly1st Then Return sRet
        End If
        If nDiag6 > 0 Then
            sRet = sRet & nDiag6.ToString & " "
            If IsOnly1st Then Return sRet
        End If
        ' Removes the separator left after the last pointer. An all-zero service yields "".
        sRet = sRet.Trim
        Return sRet
    End Function

    ''' <summary>
    ''' Appends a diagnosis with its site and returns its 1-based position, or the existing position
    ''' if the code is already present. ArDiags and ArSites stay parallel because both grow only
    ''' here, together.
    ''' </summary>
    Public Function Add(ByVal sDiag As String, ByVal sSite As String) As Integer
        Dim i, nIndex As Integer
        ' Comparison is on the trimmed text, so " 250.0" and "250.0" count as the same code.
        sDiag = sDiag.Trim : sSite = sSite.Trim
        ' A blank diagnosis is never stored and returns 0, the same value GetDiagPointers uses for
        ' "no pointer".
        If sDiag.Length = 0 Then Return 0
        ' On a duplicate, the new sSite is discarded and the site stored with the first occurrence
        ' is kept.
        For i = 0 To ArDiags.Count - 1
            If CType(ArDiags(i), String) = sDiag Then Return i + 1
        Next i
        ' ArrayList.Add returns the 0-based index, so the third code added gets index 2 and the
        ' method returns 3.
        nIndex = ArDiags.Add(sDiag)
        ArSites.Add(sSite)
        Return nIndex + 1
    End Function
End Class

''' <summary>
''' Fills its client area with the control color and draws a two-tone double border. Plain
''' design-time pens are used in the designer; the PN pens are used at run time.
''' </summary>
Public Class spBox : Inherits UserControl
    Public Sub New()
        TabIndex = 0
        TabStop = False
        ' The control starts behind its siblings, and TabStop is False, so it acts as a backdrop
        ' that never takes focus.
        SendToBack()
        AddHandler Me.Paint, New System.Windows.Forms.PaintEventHandler(AddressOf Me.OnPaint)
        AddHandler Me.Resize, New EventHandler(AddressOf Me.OnResize)
    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler Me.Paint, New System.Windows.Forms.PaintEventHandler(AddressOf Me.OnPaint)
        RemoveHandler Me.Resize, New EventHandler(AddressOf Me.OnResize)
        MyBase.Dispose(disposing)
    End Sub
    Private Sub OnPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        _Draw(e.Graphics)
    End Sub
    ''' <summary>
    ''' Redraws at once on resize with a temporary Graphics, which is disposed straight after
    ''' because CreateGraphics hands ownership to the caller.
    ''' </summary>
    Private Sub OnResize(ByVal sender As Object, ByVal evv As EventArgs)
        Dim grf As Graphics = Me.CreateGraphics()
        _Draw(grf) : grf.Dispose() : grf = Nothing
    End Sub

    ''' <summary>
    ''' The fill stops one pixel short on the right and bottom, leaving that outermost row and
    ''' column for the light lines drawn last.
    ''' </summary>
    Private Sub _Draw(ByVal e As Graphics)
        e.FillRectangle(SystemBrushes.Control, 0, 0, Width - 1, Height - 1)
        ' The dark rectangle runs at offsets 0 and Width-2/Height-2. The light lines sit at offset
        ' 1 on the top and left and at the far edges Width-1/Height-1, giving the two-tone
        ' outline.
        If IsDesign Then
            e.DrawLine(Pens.DarkGray, 0, 0, 0, Height - 2)
            e.DrawLine(Pens.DarkGray, 0, 0, Width - 2, 0)
            e.DrawLine(Pens.DarkGray, 0, Height - 2, Width - 2, Height - 2)
            e.DrawLine(Pens.DarkGray, Width - 2, 0, Width - 2, Height - 2)
            e.DrawLine(Pens.LightGray, 1, 1, 1, Height - 3)
            e.DrawLine(Pens.LightGray, 1, 1, Width - 3, 1)
            e.DrawLine(Pens.LightGray, 0, Height - 1, Width - 1, Height - 1)
            e.DrawLine(Pens.LightGray, Width - 1, 0, Width - 1, Height - 1)
        Else
            e.DrawLine(PN.PnControlDark, 0, 0, 0, Height - 2)
            e.DrawLine(PN.PnControlDark, 0, 0, Width - 2, 0)
            e.DrawLine(PN.PnControlDark, 0, Height - 2, Width - 2, Height - 2)
            e.DrawLine(PN.PnControlDark, Width - 2, 0, Width - 2, Height - 2)
            e.DrawLine(PN.PnControlLightLight, 1, 1, 1, Height - 3)
            e.DrawLine(PN.PnControlLightLight, 1, 1, Width - 3, 1)
            e.DrawLine(PN.PnControlLightLight, 0, Height - 1, Width - 1, Height - 1)
            e.DrawLine(PN.PnControlLightLight, Width - 1, 0, Width - 1, Height - 1)
        End If
        e = Nothing
    End Sub
End Class

''' <summary>
''' Draws the same two-pixel frame geometry as spBox in one blue pen, with no background fill, so
''' whatever lies beneath shows through inside.
''' </summary>
Public Class spCalBorder : Inherits UserControl
    Public Sub New()
        TabIndex = 0
        TabStop = False
        AddHandler Me.Paint, New System.Windows.Forms.PaintEventHandler(AddressOf Me.OnPaint)
        AddHandler Me.Resize, New EventHandler(AddressOf Me.OnResize)
    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler Me.Paint, New System.Windows.Forms.PaintEventHandler(AddressOf Me.OnPaint)
        RemoveHandler Me.Resize, New EventHandler(AddressOf Me.OnResize)
        MyBase.Dispose(disposing)
    End Sub
    Private Sub OnPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        _Draw(e.Graphics)
    End Sub
    Private Sub OnResize(ByVal sender As Object, ByVal evv As EventArgs)
        Dim grf As Graphics = Me.CreateGraphics()
        _Draw(grf) : grf.Dispose() : grf = Nothing
    End Sub

    Private Sub _Draw(ByVal e As Graphics)
        ' Both branches draw identical lines and differ only in the pen source, design-time
        ' Pens.Blue versus PN.PnBlue at run time.
        If IsDesign Then
            e.DrawLine(Pens.Blue, 0, 0, 0, Height - 2)
            e.DrawLine(Pens.Blue, 0, 0, Width - 2, 0)
            e.DrawLine(Pens.Blue, 0, Height - 2, Width - 2, Height - 2)
            e.DrawLine(Pens.Blue, Width - 2, 0, Width - 2, Height - 2)
            e.DrawLine(Pens.Blue, 1, 1, 1, Height - 3)
            e.DrawLine(Pens.Blue, 1, 1, Width - 3, 1)
            e.DrawLine(Pens.Blue, 0, Height - 1, Width - 1, Height - 1)
            e.DrawLine(Pens.Blue, Width - 1, 0, Width - 1, Height - 1)
        Else
            e.DrawLine(PN.PnBlue, 0, 0, 0, Height - 2)
            e.DrawLine(PN.PnBlue, 0, 0, Width - 2, 0)
            e.DrawLine(PN.PnBlue, 0, Height - 2, Width - 2, Height - 2)
            e.DrawLine(PN.PnBlue, Width - 2, 0, Width - 2, Height - 2)
            e.DrawLine(PN.PnBlue, 1, 1, 1, Height - 3)
            e.DrawLine(PN.PnBlue, 1, 1, Width - 3, 1)
            e.DrawLine(PN.PnBlue, 0, Height - 1, Width - 1, Height - 1)
            e.DrawLine(PN.PnBlue, Width - 1, 0, Width - 1, Height - 1)
        End If
        e = Nothing
    End Sub
End Class

''' <summary>
''' Drop-down list of admission types showing only the NAME column, with an add-item entry that
''' opens the admission-type editor.
''' </summary>
Public Class spCmbAdmissionTypes : Inherits bsCombo
    '************************************************************************************
    Protected Overrides Sub Initialize()
        ' MyBase is used because this class shadows DropDownWidth, MaxLength and DropDownStyle as
        ' read-only; the values can only be set through the base.
        Name = "CmAdmissionTypes" : Width = 50 : MyBase.DropDownWidth = 150 : MyBase.MaxLength = 20
        FirstColumnWidth = 20
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        ' cNameColumn is empty, so each row shows only its NAME as the code column.
        cIdColumn = "ID" : cCodeColumn = "NAME" : cNameColumn = "" : cSort = "[NAME]"
        AllowAddItem = True : AllowAllProviders = False : AllowDefaultItem = False : AllowEmptyValue = True
    End Sub
    Protected Overrides Function LoadData() As DataView
        Return DM.AdmTypes.GetDataView()
    End Function
    ''' <summary>
    ''' Returns the id of the newly saved admission type, or -1 when the dialog is cancelled. The
    ''' list is reloaded only on OK, so the new row exists before its id is selected.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer
        Dim oDlg As New FrAdmTypesEdit(0)
        Dim nId As Integer
        If oDlg.ShowDialog() = DialogResult.OK Then
            nId = oDlg.GetAdmTypeId()
            ReloadData()
        Else
            nId = -1
        End If
        oDlg.Dispose()
        Return nId
    End Function
    ''' <summary>
    ''' Read-only and hidden from designer serialization, so forms cannot override the values fixed
    ''' in Initialize and the designer writes nothing for them.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class

''' <summary>
''' Same layout as spCmbAdmissionTypes but reads DM.AdmHR and has no add-item entry.
''' </summary>
Public Class spCmbAdmissionHR : Inherits bsCombo
    '************************************************************************************
    Protected Overrides Sub Initialize()
        Name = "CmAdmissionHR" : Width = 50 : MyBase.DropDownWidth = 150 : MyBase.MaxLength = 20
        FirstColumnWidth = 20
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID" : cCodeColumn = "NAME" : cNameColumn = "" : cSort = "[NAME]"
        AllowAddItem = False : AllowAllProviders = False : AllowDefaultItem = False : AllowEmptyValue = True
    End Sub
    Protected Overrides Function LoadData() As DataView
        Return DM.AdmHR.GetDataView()
    End Function
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class

''' <summary>
''' Bill types listed as CODE plus NAME, with an editor dialog behind the add-item entry.
''' </summary>
Public Class spCmbBillType : Inherits bsCombo
    '************************************************************************************
    Protected Overrides Sub Initialize()
        Name = "CmBillType" : Width = 50 : MyBase.DropDownWidth = 200 : MyBase.MaxLength = 50
        FirstColumnWidth = 50
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID" : cCodeColumn = "CODE" : cNameColumn = "NAME" : cSort = "[CODE]"
        AllowAddItem = True : AllowAllProviders = False : AllowDefaultItem = False : AllowEmptyValue = True
        IsShowBoldItems = False
    End Sub
    ''' <summary>
    ''' The view is sorted on CODE here as well as through cSort, so the rows are already in code
    ''' order when the base receives them.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView
        Dim oView As DataView
        oView = DM.BillTypes.GetDataView()
        oView.Sort = "[CODE]"
        Return oView
    End Function
    ''' <summary>
    ''' Returns the saved bill type's id after reloading, or -1 if the dialog was not confirmed.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer
        Dim oDlg As New FrBillTypesEdit()
        Dim nId As Integer
        If oDlg.ShowDialog() = DialogResult.OK Then
            nId = oDlg.GetBillTypeId()
            ReloadData()
        Else
            nId = -1
        End If
        oDlg.Dispose()
        Return nId
    End Function
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class

''' <summary>
''' Lists users by login id, with a computed "Last, First" name, and allows no empty value.
''' </summary>
Public Class spCmbAuditTrail : Inherits bsCombo
    '************************************************************************************
    Protected Overrides Sub Initialize()
        Name = "spCmbAuditTrail" : Width = 80 : MyBase.DropDownWidth = 150 : MyBase.MaxLength = 4
        FirstColumnWidth = 50
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID" : cCodeColumn = "LOGINID" : cNameColumn = "FULLNAME" : cSort = "LOGINID"
        AllowAddItem = False : AllowAllProviders = False : AllowDefaultItem = False : AllowEmptyValue = False
    End Sub
    Protected Overrides Function LoadData() As DataView
        Dim oView As DataView : Dim sFullName As String
        Dim i As Integer
        oView = DM.Users.GetDataView()
        ' Adds FULLNAME to the view's underlying table. The table must not already have a column
        ' of that name, because DataColumnCollection.Add rejects duplicate names.
        oView.Table.Columns.Add("FULLNAME", GetType(System.String))
        For i = 0 To oView.Count - 1
            ' Example: LASTNAME "Smith " and FIRSTNAME "John" give "Smith, John". A blank
            ' FIRSTNAME leaves just "Smith" with no trailing comma.
            sFullName = CType(oView(i)("LASTNAME"), String).Trim
            If CType(oView(i)("FIRSTNAME"), String).Trim <> "" Then
                sFullName = sFullName & ", " & CType(oView(i)("FIRSTNAME"), String).Trim
            End If
            oView(i)("FULLNAME") = sFullName
        Next i
        oView.Sort = "[LOGINID]"
        Return oView
    End Function
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class

''' <summary>
''' Claim conditions from DM.Clacon, showing NAME only, with an empty entry allowed and no add-item
''' entry.
''' </summary>
Public Class spCmbClaimsConditions : Inherits bsCombo
    '************************************************************************************
    Protected Overrides Sub Initialize()
        Name = "CmClaimsCondition" : Width = 50 : MyBase.DropDownWidth = 150 : MyBase.MaxLength = 20
        FirstColumnWidth = 20
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID" : cCodeColumn = "NAME" : cNameColumn = "" : cSort = "[NAME]"
        AllowAddItem = False : AllowAllProviders = False : AllowDefaultItem = False : AllowEmptyValue = True
    End Sub
    Protected Overrides Function LoadData() As DataView
        Return DM.Clacon.GetDataView()
    End Function
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class

''' <summary>
''' Owner-drawn drop-down list that paints each entry with its color brush and label and tracks the
''' chosen color id in Value. The Items list must line up index-for-index with Colors, because both
''' drawing and selection map an item index straight to Colors.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class spCmbColor : Inherits ComboBox
    ''' <summary>
    ''' Caller-supplied list of entries with Id, Brush and Label. It must be set, and IsLoadedData
    ''' set True, before Value is assigned or items are drawn.
    ''' </summary>
    Public Colors As arColors
    Private _Value As Integer
    Public IsLoadedData As Boolean
    Private BrushSel As Brush = SystemBrushes.HighlightText
    Private BrushBlack As Brush = Brushes.Black
    Public Sub New()
        AllowDrop = True
        DropDownWidth = 150
        IntegralHeight = False
        DropDownStyle = ComboBoxStyle.DropDownList
        DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        If IsNotDesign Then
            AddHandler Me.DrawItem, New DrawItemEventHandler(AddressOf OnDrawItem)
            AddHandler Me.SelectedIndexChanged, New EventHandler(AddressOf Me.OnSelectedIndexChanged)
        End If
        Text = ""
    End Sub
    Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Selection changes before the data is marked loaded leave _Value untouched.
        If IsLoadedData = False Then Exit Sub
        Dim nIndex, nId As Integer
        nIndex = SelectedIndex
        ' An out-of-range index, such as -1 after clearing the selection, gives C_ID_INVALID
        ' rather than C_ID_EMPTY.
        If nIndex > -1 And nIndex < Colors.Count Then
            nId = Colors(nIndex).Id
        Else
            nId = C_ID_INVALID
        End If
        _Value = nId
    End Sub
    ''' <summary>
    ''' Indexes outside Colors draw nothing, so extra items beyond the Colors list render blank.
    ''' </summary>
    Private Sub OnDrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        If e.Index >= 0 And e.Index < Colors.Count Then
            Dim drC As arColors.drColor = Colors(e.Index)
            ' The background is always the item's own color. Selection changes only the text brush
            ' to the highlight-text color, not the fill.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                e.Graphics.FillRectangle(drC.Brush, e.Bounds)
                e.Graphics.DrawString(drC.Label, FN.FnCombo, BrushSel, e.Bounds.X, e.Bounds.Y)
            Else
                e.Graphics.FillRectangle(drC.Brush, e.Bounds)
                e.Graphics.DrawString(drC.Label, FN.FnCombo, BrushBlack, e.Bounds.X, e.Bounds.Y)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Friend and hidden from the designer, so it is set only from code in this assembly and never
    ''' serialized.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Friend Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal Value As Integer)
            ' In the designer nothing happens. Before data is loaded, any assignment resets the
            ' value to C_ID_EMPTY and clears the text.
            If IsDesign Then Exit Property
            If IsLoadedData = False Then
                _Value = C_ID_EMPTY : Me.Text = ""
                Exit Property
            End If
            Dim nIndex As Integer
            Dim fFound As Boolean = False
            ' Selects the first entry whose Id matches. Setting SelectedIndex also raises
            ' SelectedIndexChanged, which writes the same id into _Value.
            For nIndex = 0 To Colors.Count - 1
                If Colors(nIndex).Id = Value Then
                    fFound = True
                    SelectedIndex = nIndex
                    _Value = Value
                    Exit For
                End If
            Next nIndex
            ' With no match, _Value becomes C_ID_EMPTY but SelectedIndex is left as it was, so the
            ' shown item and Value can differ.
            If fFound = False Then
                _Value = C_ID_EMPTY
            End If
        End Set
    End Property
    ''' <summary>
    ''' Detaches the handlers under the same IsNotDesign test used to attach them, so the
    ''' design-time case removes nothing it never added.
    ''' </summary>
    Private Sub Combo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If IsNotDesign Then
            RemoveHandler Me.DrawItem, New DrawItemEventHandler(AddressOf OnDrawItem)
            RemoveHandler Me.SelectedIndexChanged, New EventHandler(AddressOf Me.OnSelectedIndexChanged)
        End If
    End Sub
End Class

''' <summary>
''' Four-column combo of a patient's Primary or Independent insurances. The filter depends on
''' IdPatient, ExpDate and IsEditMode, so these must be set before the rows are loaded.
''' </summary>
Public Class spCmbClaimInsurances : Inherits bsCombo4Col
    Public IdPatient As Integer
    Public ExpDate As Date = #12/30/1899#
    Public IsEditMode As Boolean
    '************************************************************************************
    Protected Overrides Sub Initialize()
        ' With no DM available, nothing is configured and the base defaults stay.
        If DM Is Nothing Then Return
        Width = 80 : DropDownWidth = 550 : MaxLength = 2
        DropDownStyle = ComboBoxStyle.DropDownList
        AllowEmptyValue = False
        AllowEmptyValue = True
    End Sub
    Protected Overrides Function LoadData() As DataView
        Dim oView As DataView
        If IsEditMode Then
            oView = DM.GetData("select INSUR.*, INSURDETAILS.ISACTIVE, INSURDETAILS.INSTYPE from INSUR " & _
                "JOIN INSURDETAILS ON INSURDETAILS.IDINSUR=INSUR.ID AND INSURDETAILS.IDPATIENT= " & IdPatient.ToString & _
                "  and (INSTYPE='Primary' or INSTYPE='Independent') and (EXPDATE>" & DtoC(ExpDate) & " OR EXPDATE<" & DtoC(#12/30/1899#.AddDays(1)) & ") ORDER BY ISACTIVE DESC, INSTYPE DESC")
        Else
            oView = DM.GetData("select INSUR.*, INSURDETAILS.ISACTIVE, INSURDETAILS.INSTYPE from INSUR " & _
                "JOIN INSURDETAILS ON INSURDETAILS.IDINSUR=INSUR.ID AND INSURDETAILS.IDPATIENT= " & IdPatient.ToString & _
                "  and (INSTYPE='Primary' or INSTYPE='Independent') and (EXPDATE>" & DtoC(Date.Today.AddDays(-1)) & " OR EXPDATE<" & DtoC(#12/30/1899#.AddDays(1)) & ") and ISACTIVE ORDER BY ISACTIVE DESC, INSTYPE DESC")
        End If
        ' A failed query returns Nothing before ComboRows is replaced, so the previous column
        ' layout stays in place.
        If oView Is Nothing Then Return Nothing
        ' The column layout is rebuilt on every successful load. Its widths (50+30+50+220 = 350)
        ' fit inside the 550-pixel drop-down.
        ComboRows = New arClaimInsuranceCombo
        ComboRows.IsColumn1 = True : ComboRows.IsColumn2 = True : ComboRows.IsColumn3 = True : ComboRows.IsColumn4 = True
        ComboRows.Column1Width = 50 : ComboRows.Column2Width = 30 : ComboRows.Column3Width = 50 : ComboRows.Column4Width = 220
        Return oView
    End Function
End Class

''' <summary>
''' Lists a patient's co-payments with a non-zero balance, showing the formatted date as the code,
''' the "$ "-prefixed balance as the name, and carrying CHECKNO and IDPMTYPE as extra columns.
''' </summary>
Public Class spCmbCoPay : Inherits bsCombo
    '************************************************************************************
    Private IdPatient As Integer
    Protected Overrides Sub Initialize()
        Name = "CmCoPay" : Width = 80 : MyBase.DropDownWidth = 150 : MyBase.MaxLength = 2
        FirstColumnWidth = 65 : AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        cIdColumn = "ID" : cCodeColumn = "_DATE" : cNameColumn = "_BALANCE" : cDescColumn = "CHECKNO" : cColumn5 = "IDPMTYPE"
        IsColumn4 = True : IsColumn5 = True
        cSort = "[_DATE]"
        AllowAddItem = False : AllowAllProviders = False : AllowDefaultItem = False : AllowEmptyValue = True
    End Sub
    Protected Overrides Function LoadData() As DataView
        Dim oView As DataView
        ' Until SetIdPatient supplies a non-zero id, no query runs and the combo gets no rows.
        If IdPatient = 0 Then Return Nothing
        ' Date and balance are formatted inside the query, so _DATE and _BALANCE reach the combo
        ' as text. Rows with zero balance are excluded.
        oView = DM.GetData("select ID, IDPATIENT, dtoc(DATE) as _DATE, '$ ' + alltrim(transf(BALANCE,'9999999.99')) as _BALANCE, IDPMTYPE, CHECKNO from COPAY where IDPATIENT=" & IdPatient.ToString & " and BALANCE<>0 order by DATE")
        If oView Is Nothing Then Return Nothing
        ' Names the result table "COPAY", overriding whatever name the data layer gave it.
        oView.Table.TableName = "COPAY"
        Return oView
    End Function
    ''' <summary>
    ''' Only sets the id. The rows change only when the base class next calls LoadData.
    ''' </summary>
    Public Sub SetIdPatient(ByVal nIdPatient As Integer)
        IdPatient = nIdPatient
    End Sub
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class
