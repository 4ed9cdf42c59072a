' A base form holding public feature flags and placement helpers. Its Load handler leaves the
' position alone when IsCenterOnScreen is set; otherwise it offsets Left and Top by GetRandPos.
' The SetSize variants set the size and its limits in different ways, while CenterOnFrMain and
' FillToScreen place the form within oFrMain's client area. RePos and ReLoadData are empty
' overridable hooks. F12 shows the form's geometry, but only when IsDev is set, and modal forms
' skip ValidateChildren.
Partial Public Class bsFormRf

  Public IsNeedClose As Boolean = False
  Public IsUseDataAutoComplates, IsUseDataChecks, IsUseDataClaims, _
    IsUseDataDiagCodes As Boolean, _
    IsUseDataFacility, IsUseDataFee, IsUseDataFiles As Boolean, _
    IsUseDataHoliday, IsUseDataInsIdTypes, IsUseDataInsur As Boolean, _
    IsUseDataMedicare, IsUseDataModifiers, IsUseDataNotes As Boolean, _
    IsUseDataPatients, IsUseDataPatGroup, IsUseDataPaynAdj, IsUseDataPayType, _
    IsUseDataPriorAut, IsUseDataProcedure, IsUseDataProviders As Boolean, _
    IsUseDataReffering, IsUseDataSchedules, IsUseDataTransactions, _
    IsUseDataUBCodes, IsUseDataUBRevs, IsUseDataUsers, IsUseDataAdmTypes As Boolean

  Public IsFilledToScreen As Boolean
  Public IsCenterOnScreen As Boolean = True
  Public IsSaveButtonOnly As Boolean = False
  Public IsRunOneInstance As Boolean = False
  Public IsLoaded As Boolean

  Public Sub New()
    MyBase.New()
    InitializeComponent
    ' Controls scale with the form's font rather than the screen DPI.
    AutoScaleMode = AutoScaleMode.Font
  End Sub

  Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    ' The centered case does nothing here; only a form that is not centered receives the random
    ' offset.
    If IsCenterOnScreen then
    Else
      Me.Left += GetRandPos()
      Me.Top += GetRandPos()
    end if
  End Sub
  ''' <summary>
  ''' The minimum size is set, but MaximumSize is left as it was.
  ''' </summary>
  Public Sub SetSize(ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal nWidthMin As Integer, ByVal nHeightMin As Integer)
    Me.Width = nWidth
    Me.Height = nHeight
    Me.MinimumSize = New Size(nWidthMin, nHeightMin)
  End Sub
  Public Sub SetSize(ByVal nWidth As Integer, ByVal nHeight As Integer)
    Me.Width = nWidth
    Me.Height = nHeight
    ' The minimum is reset to 0x0 and the maximum to 9999x9999, undoing limits set by the other
    ' overloads.
    Me.MinimumSize = New Size(0, 0)
    Me.MaximumSize = New Size(9999, 9999)
  End Sub
  Public Sub SetSizeVertOnly(ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal nHeightMin As Integer)
    Me.SuspendLayout()
    Me.Width = nWidth
    Me.Height = nHeight
    ' Setting both the minimum and maximum width to nWidth locks the width, so only the height can
    ' change, from nHeightMin upward.
    Me.MinimumSize = New Size(nWidth, nHeightMin)
    Me.MaximumSize = New Size(nWidth, 999999)
    Me.ResumeLayout()
  End Sub

  Public Sub CenterOnFrMain()
    ' The "/" operator yields a Double, which is rounded to even on assignment; for example,
    ' (1000-601)/2 = 199.5 becomes 200. A form wider than the client area is clamped to 0.
    Dim nWidth As Integer = (oFrMain.ClientSize.Width - Me.Width) / 2
    If nWidth < 0 Then nWidth = 0
    Dim nHeight As Integer = (oFrMain.ClientSize.Height - Me.Height) / 2
    If nHeight < 0 Then nHeight = 0

    Me.Left = nWidth
    Me.Top = nHeight
  End Sub

#Region "Fill To Screen"

  Public Sub FillToScreen()
    ' The flag is set before the form is moved to 0,0 and sized to oFrMain's client area.
    IsFilledToScreen = True
    Left = 0
    Top = 0
    Height = oFrMain.GetClientHeight()
    Width = oFrMain.GetClientWidth()
  End Sub

  Public Overridable sub RePos()
  End Sub

  Public Overridable sub ReLoadData()
  End Sub

#End Region

  Protected Overrides Function ProcessCmdKey(ByRef msg As Message,  keyData As Keys) As Boolean
    ' Returning True consumes F12 so it reaches no control.
    If IsDev AndAlso keyData = Keys.F12 Then
      ms("Active form: " & Me.Name & vbCr & "Left: " & Me.Left.ToString & vbCr & "Top: " & Me.Top.ToString & vbCr & "Width: " & Me.Width.ToString & vbCr & "Height: " & Me.Height.ToString)
      Return True
    End if
    Return Mybase.ProcessCmdKey(msg, keyData)
  End Function

  ''' <summary>
  ''' mono's Form.WmClose calls this as a form closes and so validates every box of it, also boxes
  ''' never entered (their Validated handlers ran). On Windows a closing dialog validates none; a
  ''' box is validated as the focus leaves it.
  ''' </summary>
  Public Overrides Function ValidateChildren() As Boolean
    ' A modal form reports success without validating its children; otherwise the base validation
    ' decides.
    Return Modal OrElse MyBase.ValidateChildren()
  End Function

End Class
