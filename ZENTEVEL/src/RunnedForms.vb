' Tracks the application's open forms and shows new forms as MDI children of oFrMain or as modal
' dialogs. Each form is wrapped in a RunnedForm whose id comes from a running counter and is also
' written to the form's Tag. RefreshData broadcasts a data change: forms whose IsUseData flags
' match the tags in the passed string reload, and then forms that mark themselves IsNeedClose are
' closed. Forms flagged IsRunOneInstance are locked by Name in two parallel lists, so launching
' another one focuses the form already open. Close finds forms by their Tag id.
Imports System.Windows.Forms
Imports System.Data.SqlClient


Public Class RunnedForms
  Inherits CollectionBase

  Public IdCur As Integer = 0
  ''' <summary>
  ''' Tags for RefreshData. Each tag keeps both its dots, so a caller can join several into one
  ''' string, such as ".PAT..CLAIMS.".
  ''' </summary>
  Public C_AutoCompletes As String = ".AUTOCOMP."
  Public C_Checks As String = ".CHECKS."
  Public C_Claims As String = ".CLAIMS."
  Public C_DiagCodes As String = ".DIAG."
  Public C_Facility As String = ".FAC."
  Public C_Fee As String = ".FEE."
  Public C_Files As String = ".FIL."
  Public C_Holidays As String = ".HOLID."
  Public C_Insur As String = ".INSUR."
  Public C_InsIdTypes As String = ".INSIDTPS."
  Public C_Medicare As String = ".MED."
  Public C_Modifiers As String = ".MOD."
  Public C_Notes As String = ".NOTES."
  Public C_Patients As String = ".PAT."
  Public C_PaynAdj As String = ".PAYNADJ."
  Public C_PayType As String = ".PAYTYPE."
  Public C_PriorAut As String = ".PRIOR."
  Public C_Procedure As String = ".PROC."
  Public C_Providers As String = ".PROV."
  Public C_Reffering As String = ".REFF."
  Public C_Schedules As String = ".SCHED."
  Public C_Transactions As String = ".TRAN."
  Public C_UBCodes As String = ".UBC."
  Public C_UBRevs As String = ".UBR."
  Public C_Users As String = ".USR."
  Public C_States As String = ".STATES."

  Public Sub RefreshData(ByVal sData As String)
    RefreshData(sData, 0)
  End Sub

  ''' <summary>
  ''' A form reloads once for each matching tag it uses: with ".PAT..CLAIMS.", a form using both
  ''' reloads twice. The States tag reloads every form regardless of its flags. When the Providers
  ''' or Users tag is present, users are refreshed through SC before any form reloads.
  ''' </summary>
  Public Sub RefreshData(ByVal sData As String, ByVal nCount As Integer)
    Dim i As Integer
    Dim lForm As bsFormRf

    If sData.IndexOf(C_Providers) > -1 Or sData.IndexOf(C_Users) > -1 Then SC.RefreshUsers()

    For i = 0 To List.Count - 1
      lForm = CType(Item(i).oForm, bsFormRf)
      If sData.IndexOf(C_AutoCompletes) > -1 AndAlso lForm.IsUseDataAutoComplates Then lForm.ReLoadData()
      If sData.IndexOf(C_Checks) > -1 AndAlso lForm.IsUseDataChecks Then lForm.ReLoadData()
      If sData.IndexOf(C_Claims) > -1 AndAlso lForm.IsUseDataClaims Then lForm.ReLoadData()
      If sData.IndexOf(C_DiagCodes) > -1 AndAlso lForm.IsUseDataDiagCodes Then lForm.ReLoadData()
      If sData.IndexOf(C_Facility) > -1 AndAlso lForm.IsUseDataFacility Then lForm.ReLoadData()
      If sData.IndexOf(C_Fee) > -1 AndAlso lForm.IsUseDataFee Then lForm.ReLoadData()
      If sData.IndexOf(C_Files) > -1 AndAlso lForm.IsUseDataFiles Then lForm.ReLoadData()
      If sData.IndexOf(C_Holidays) > -1 AndAlso lForm.IsUseDataHoliday Then lForm.ReLoadData()
      If sData.IndexOf(C_InsIdTypes) > -1 AndAlso lForm.IsUseDataInsIdTypes Then lForm.ReLoadData()
      If sData.IndexOf(C_Insur) > -1 AndAlso lForm.IsUseDataInsur Then lForm.ReLoadData()
      If sData.IndexOf(C_Medicare) > -1 AndAlso lForm.IsUseDataMedicare Then lForm.ReLoadData()
      If sData.IndexOf(C_Modifiers) > -1 AndAlso lForm.IsUseDataModifiers Then lForm.ReLoadData()
      If sData.IndexOf(C_Notes) > -1 AndAlso lForm.IsUseDataNotes Then lForm.ReLoadData()
      If sData.IndexOf(C_Patients) > -1 AndAlso lForm.IsUseDataPatients Then lForm.ReLoadData()
      If sData.IndexOf(C_PaynAdj) > -1 AndAlso lForm.IsUseDataPaynAdj Then lForm.ReLoadData()
      If sData.IndexOf(C_PayType) > -1 AndAlso lForm.IsUseDataPayType Then lForm.ReLoadData()
      If sData.IndexOf(C_PriorAut) > -1 AndAlso lForm.IsUseDataPriorAut Then lForm.ReLoadData()
      If sData.IndexOf(C_Procedure) > -1 AndAlso lForm.IsUseDataProcedure Then lForm.ReLoadData()
      If sData.IndexOf(C_Providers) > -1 AndAlso lForm.IsUseDataProviders Then lForm.ReLoadData()
      If sData.IndexOf(C_Reffering) > -1 AndAlso lForm.IsUseDataReffering Then lForm.ReLoadData()
      If sData.IndexOf(C_Schedules) > -1 AndAlso lForm.IsUseDataSchedules Then lForm.ReLoadData()
      If sData.IndexOf(C_Transactions) > -1 AndAlso lForm.IsUseDataTransactions Then lForm.ReLoadData()
      If sData.IndexOf(C_UBCodes) > -1 AndAlso lForm.IsUseDataUBCodes Then lForm.ReLoadData()
      If sData.IndexOf(C_UBRevs) > -1 AndAlso lForm.IsUseDataUBRevs Then lForm.ReLoadData()
      If sData.IndexOf(C_Users) > -1 AndAlso lForm.IsUseDataUsers Then lForm.ReLoadData()
      If sData.IndexOf(C_States) > -1 Then lForm.ReLoadData()

    Next

    ' Closing waits until after the loop, so removals cannot shift the indexes still being
    ' visited.
    CloseNeededForms()

  End Sub

  Private Sub CloseNeededForms()
    Dim lForm As bsFormRf
    ' Runs from the end because Close removes entries from List; going downward keeps the
    ' unvisited indexes valid.
    For i As Integer = List.Count - 1 To 0 Step -1
      lForm = CType(Item(i).oForm, bsFormRf)
      If lForm.IsNeedClose Then Close(lForm)
    Next
  End Sub

  ''' <summary>
  ''' Ids start at 1 and never repeat within this collection, which lets Close treat a Tag below 1
  ''' as never registered.
  ''' </summary>
  Public Function Add(ByVal oForm As bsFormRf) As Integer
    IdCur += 1
    oForm.Tag = IdCur
    List.Add(New RunnedForm(IdCur, oForm))

    Return IdCur
  End Function

  Default Public Property Item(ByVal Index As Integer) As RunnedForm
    Get
      Return CType(List.Item(Index), RunnedForm)
    End Get
    Set(ByVal value As RunnedForm)
      List.Item(Index) = value
    End Set
  End Property

  ''' <summary>
  ''' If a single-instance form is already open, the new instance is dropped and OldForms, set by
  ''' IsScreenLock, gets the focus. A form already marked IsNeedClose is unlocked and never shown.
  ''' Under the external API in any mode but MDI, the form is shown modally and centered, so this
  ''' call blocks until the form closes.
  ''' </summary>
  Public Sub Run(ByVal oForm As bsFormRf)
    If oForm.IsRunOneInstance Then
      If Not IsScreenLock(oForm) Then
        ScreenLock(oForm, True)
      Else
        oForm = OldForms
        oForm.Focus()
        Exit Sub
      End If
    End If

    If oForm.IsNeedClose Then
      If oForm.IsRunOneInstance Then ScreenLock(oForm, False)
      Exit Sub
    End If


    If IsRunFromExtAPI Then 'api
      If ExtAPIRunMode = IExtAPI.RunMode.MDI Then 'as normal win
        oForm.Tag = Rf.Add(oForm)
        oFrMain.AddOwnedForm(oForm)
        oForm.MdiParent = oFrMain
        oForm.Show()
      Else
        oForm.Tag = Rf.Add(oForm) 'as demo
        oForm.StartPosition = FormStartPosition.CenterScreen
        oForm.ShowDialog()
      End If
    Else 'as normal win
      oForm.Tag = Rf.Add(oForm)
      oFrMain.AddOwnedForm(oForm)
      oForm.MdiParent = oFrMain
      oForm.Show()
    End If


  End Sub

  ''' <summary>
  ''' Skips the single-instance check and always opens an MDI child; IsCenter is handed to the form
  ''' as IsCenterOnScreen.
  ''' </summary>
  Public Sub Run(ByVal oForm As bsFormRf, ByVal IsCenter As Boolean)

    If oForm.IsNeedClose Then Exit Sub

    oForm.Tag = Rf.Add(oForm)
    oFrMain.AddOwnedForm(oForm)
    oForm.MdiParent = oFrMain
    oForm.IsCenterOnScreen = IsCenter
    oForm.Show()
  End Sub

  ''' <summary>
  ''' Returns Cancel without showing a form that has set IsNeedClose; otherwise returns the dialog's
  ''' own result once it closes.
  ''' </summary>
  Public Function RunModal(ByVal oForm As bsFormRf) As DialogResult
    Dim lAnswer As DialogResult = DialogResult.Cancel
    If oForm.IsNeedClose Then Return lAnswer

    oForm.Tag = Rf.Add(oForm)
    lAnswer = oForm.ShowDialog()
    Return lAnswer

  End Function

  ''' <summary>
  ''' Only forms in the Normal window state are refitted; maximized or minimized forms keep their
  ''' state.
  ''' </summary>
  Public Sub RePosFilledForms()
    Dim i As Integer
    Dim lForm As bsFormRf
    For i = 0 To List.Count - 1
      lForm = CType(Item(i).oForm, bsFormRf)
      If lForm.IsFilledToScreen AndAlso Not lForm.IsNeedClose Then
        If lForm.WindowState = FormWindowState.Normal Then
          lForm.FillToScreen()
          lForm.RePos()
        End If
      End If
    Next

  End Sub

  ''' <summary>
  ''' A Tag of Nothing converts to 0, which sends an unregistered form to the error branch. For a
  ''' listed id, the entry is removed and the method returns at once without closing or disposing
  ''' the form. The Close and Dispose below run only when the id is not in the list.
  ''' </summary>
  Public Sub Close(ByVal oForm As bsFormRf)
    If oForm.IsRunOneInstance Then ScreenLock(oForm, False)
    Dim Id As Integer
    Dim nIdx As Integer
    Id = CInt(oForm.Tag)
    If Id < 1 Then mse("Er090:" & oForm.Name) : Exit Sub
    For nIdx = 0 To List.Count - 1
      If Item(nIdx).Id = Id Then
        Item(nIdx).oForm = Nothing
        List.RemoveAt(nIdx)
        Exit Sub
      End If
    Next
    ' mono disposes a closed MDI child twice and raises Disposed each time; a form that closes
    ' itself here from Disposed would call itself without end.
    If oForm.IsDisposed Then Exit Sub
    oForm.Close()
    oForm.Dispose()
    oForm = Nothing
    If oFrMain IsNot Nothing Then oFrMain.Refresh()
  End Sub

  Friend RunningForms As New ArrayList
  Friend FindRunningForms As New ArrayList

  Friend OldForms As bsFormRf

  ''' <summary>
  ''' RunningForms holds names and FindRunningForms holds the forms at the same positions. Both
  ''' lists must change together, because IsScreenLock reads one by the index it finds in the other.
  ''' </summary>
  Friend Sub ScreenLock(ByVal oForm As bsFormRf, ByVal Lock As Boolean)
    If Lock Then
      RunningForms.Add(oForm.Name)
      FindRunningForms.Add(oForm)
    Else
      RunningForms.Remove(oForm.Name)
      FindRunningForms.Remove(oForm)
    End If

  End Sub

  ''' <summary>
  ''' Locks are keyed by Name, so any instance with the same Name counts as running. As a side
  ''' effect, the open instance is stored in OldForms for Run to focus.
  ''' </summary>
  Friend Function IsScreenLock(ByVal oForm As bsFormRf) As Boolean
    Dim Idx As Integer = RunningForms.IndexOf(oForm.Name)
    If Idx > -1 Then
      OldForms = DirectCast(FindRunningForms(Idx), bsFormRf)
      Return True
    Else
      Return False
    End If
  End Function


  Private IsDiagnostic As Boolean = False

  ''' <summary>
  ''' Pairs a form with the id stored in its Tag; Close clears oForm before removing the entry.
  ''' </summary>
  Public Class RunnedForm
    Private _Id As Integer
    Private _oForm As bsFormRf
    Public Sub New(ByVal nId As Integer, ByVal lForm As bsFormRf)
      Id = nId
      oForm = lForm
    End Sub
    Public Property oForm() As bsFormRf
      Get
        Return _oForm
      End Get
      Set(ByVal value As bsFormRf)
        _oForm = value
      End Set
    End Property

    Public Property Id() As Integer
      Get
        Return _Id
      End Get
      Set(ByVal value As Integer)
        _Id = value
      End Set
    End Property
  End Class

End Class
