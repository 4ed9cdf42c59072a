Imports System.Windows.Forms
Imports ZENTEVEL.Main

Partial Public Class FrClaimsEdit6Tran
  Inherits ZENTEVEL.bsFormRf

#Region "Definitions"

#End Region

#Region "Change Procedure Codes and initial set Modifiers"

  ''' <summary>
  ''' A value that GetRowById2 does not find as a procedure code is treated as a procedure group id.
  ''' The group's members are loaded in PROCGRPITEMS.ID order and spread over this line and the
  ''' lines after it.
  ''' </summary>
  Private Sub CmProcCode1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmProcCode1.Validated
    If CmProcCode1.Value > 0 Then
      ' The group query runs only when GetRowById2 returns Nothing. When the number is a known
      ' procedure code, the handler ends here and the line keeps the code as entered.
      Dim ProcCode = DM.ProcCode.GetRowById2(CmProcCode1.Value)
      If ProcCode Is Nothing Then
        ' The group id's number text goes straight into the filter, so a group id of 7 gives WHERE
        ' IDPROCGRP=7. Because of the join to PROCCODE, an item is returned only when its
        ' IDPROCCODE has a matching PROCCODE row. ORDER BY PROCGRPITEMS.ID decides which member
        ' lands on which line.
        Dim DV As DataView = DM.GetData("select PROCGRPITEMS.ID, PROCGRPITEMS.IDPROCCODE " & _
                                        "from PROCCODE JOIN PROCGRPITEMS ON PROCCODE.ID = PROCGRPITEMS.IDPROCCODE " & _
                                        "WHERE IDPROCGRP=" & CmProcCode1.Value.ToString & " ORDER BY PROCGRPITEMS.ID")
        ' An empty or missing result leaves the group id in the box unchanged.
        If Not DV Is Nothing AndAlso DV.Count <> 0 Then
          If DV.Count > 6 Then
            MessageBox.Show("This push group contains " + DV.Count.ToString + " procedures." + vbNewLine + _
                            "There is only 6 empty procedure fields to load", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Clearing to 0 fires the ValueChanged handlers with 0. No modifiers are defaulted,
            ' but SetControls and the line's units and dollars recalculation still run.
            CmProcCode1.Value = 0
            CmProcCode1.Focus()
            Exit Sub
          End If

          For i As Integer = 0 To DV.Count - 1
            IsPushProc = True
            Select Case i
              ' The first member replaces the group id in this same box, so ValueChanged fires
              ' with a real code and sets the modifiers and charges for this line.
              Case 0 : CmProcCode1.Value = DV(i)("IDPROCCODE")
              Case 1 : CmProcCode2.Value = DV(i)("IDPROCCODE")
                TxDateFrom2.Value = TxDateFrom1.Value
                TxDateTo2.Value = TxDateTo1.Value
              Case 2 : CmProcCode3.Value = DV(i)("IDPROCCODE")
                TxDateFrom3.Value = TxDateFrom1.Value
                TxDateTo3.Value = TxDateTo1.Value
              Case 3 : CmProcCode4.Value = DV(i)("IDPROCCODE")
                TxDateFrom4.Value = TxDateFrom1.Value
                TxDateTo4.Value = TxDateTo1.Value
              Case 4 : CmProcCode5.Value = DV(i)("IDPROCCODE")
                TxDateFrom5.Value = TxDateFrom1.Value
                TxDateTo5.Value = TxDateTo1.Value
              Case 5 : CmProcCode6.Value = DV(i)("IDPROCCODE")
                TxDateFrom6.Value = TxDateFrom1.Value
                TxDateTo6.Value = TxDateTo1.Value
            End Select
          Next
          ' Focus ends on the last line filled. Example: a group of 3 gives DV.Count - 1 = 2, so
          ' focus goes to CmProcCode3. A one-member group matches no case, and focus is not moved.
          Select Case DV.Count - 1
            Case 1 : CmProcCode2.Focus()
            Case 2 : CmProcCode3.Focus()
            Case 3 : CmProcCode4.Focus()
            Case 4 : CmProcCode5.Focus()
            Case 5 : CmProcCode6.Focus()
          End Select
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Modifiers are defaulted only on a new claim. SetControls still runs in every mode, including
  ''' when the code is cleared to 0. This event also drives CmModif1_ValueChanged, which
  ''' recalculates the line.
  ''' </summary>
  Private Sub CmProcCode1_ValueChanged() Handles CmProcCode1.ValueChanged
    If Mode = C_NEW AndAlso CmProcCode1.Value > 0 Then
      Dim idModif As Integer
      ' A result of 0 means the procedure code has no default modifier, so the line default from
      ' Dp is used instead.
      idModif = CmProcCode1.GetIdModif()
      If idModif = 0 Then
        CmModif1A.Value = Dp.Mod1A
      Else
        CmModif1A.Value = idModif
      End If

      ' The B modifier follows the same rule: it uses GetIdModif2 and falls back to Dp.Mod1B when
      ' that returns 0. Boxes C and D are never defaulted here.
      idModif = CmProcCode1.GetIdModif2()
      If idModif = 0 Then
        CmModif1B.Value = Dp.Mod1B
      Else
        CmModif1B.Value = idModif
      End If
      SelecChLine(1)
    End If
    ' This also runs in edit mode and when the code is 0. Once IsLoaded is set, the not-billable
    ' label therefore follows every code change.
    SetControls()
  End Sub


  Private Sub CmProcCode2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmProcCode2.Validated
    If CmProcCode2.Value > 0 Then
      Dim ProcCode = DM.ProcCode.GetRowById2(CmProcCode2.Value)
      If ProcCode Is Nothing Then
        Dim DV As DataView = DM.GetData("select PROCGRPITEMS.ID, PROCGRPITEMS.IDPROCCODE " & _
                                        "from PROCCODE JOIN PROCGRPITEMS ON PROCCODE.ID = PROCGRPITEMS.IDPROCCODE " & _
                                        "WHERE IDPROCGRP=" & CmProcCode2.Value.ToString & " ORDER BY PROCGRPITEMS.ID")
        If Not DV Is Nothing AndAlso DV.Count <> 0 Then
          If DV.Count > 5 Then
            MessageBox.Show("This push group contains " + DV.Count.ToString + " procedures." + vbNewLine + _
                            "There is only 5 empty procedure fields to load", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmProcCode2.Value = 0
            CmProcCode2.Focus()
            Exit Sub
          End If

          For i As Integer = 0 To DV.Count - 1
            IsPushProc = True
            Select Case i
              Case 0 : CmProcCode2.Value = DV(i)("IDPROCCODE")
              Case 1 : CmProcCode3.Value = DV(i)("IDPROCCODE")
                TxDateFrom3.Value = TxDateFrom1.Value
                TxDateTo3.Value = TxDateTo1.Value
              Case 2 : CmProcCode4.Value = DV(i)("IDPROCCODE")
                TxDateFrom4.Value = TxDateFrom1.Value
                TxDateTo4.Value = TxDateTo1.Value
              Case 3 : CmProcCode5.Value = DV(i)("IDPROCCODE")
                TxDateFrom5.Value = TxDateFrom1.Value
                TxDateTo5.Value = TxDateTo1.Value
              Case 4 : CmProcCode6.Value = DV(i)("IDPROCCODE")
                TxDateFrom6.Value = TxDateFrom1.Value
                TxDateTo6.Value = TxDateTo1.Value
            End Select
          Next
          Select Case DV.Count - 1
            Case 1 : CmProcCode3.Focus()
            Case 2 : CmProcCode4.Focus()
            Case 3 : CmProcCode5.Focus()
            Case 4 : CmProcCode6.Focus()
          End Select
        End If
      End If
    End If
  End Sub

  Private Sub CmProcCode2_ValueChanged() Handles CmProcCode2.ValueChanged
    If Mode = C_NEW AndAlso CmProcCode2.Value > 0 Then
      Dim idModif As Integer
      idModif = CmProcCode2.GetIdModif()
      If idModif = 0 Then
        CmModif2A.Value = Dp.Mod2A
      Else
        CmModif2A.Value = idModif
      End If

      idModif = CmProcCode2.GetIdModif2()
      If idModif = 0 Then
        CmModif2B.Value = Dp.Mod2B
      Else
        CmModif2B.Value = idModif
      End If
      SelecChLine(2)
    End If
    SetControls()
  End Sub


  Private Sub CmProcCode3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmProcCode3.Validated
    If CmProcCode3.Value > 0 Then
      Dim ProcCode = DM.ProcCode.GetRowById2(CmProcCode3.Value)
      If ProcCode Is Nothing Then
        Dim DV As DataView = DM.GetData("select PROCGRPITEMS.ID, PROCGRPITEMS.IDPROCCODE " & _
                                        "from PROCCODE JOIN PROCGRPITEMS ON PROCCODE.ID = PROCGRPITEMS.IDPROCCODE " & _
                                        "WHERE IDPROCGRP=" & CmProcCode3.Value.ToString & " ORDER BY PROCGRPITEMS.ID")
        If Not DV Is Nothing AndAlso DV.Count <> 0 Then
          If DV.Count > 4 Then
            MessageBox.Show("This push group contains " + DV.Count.ToString + " procedures." + vbNewLine + _
                            "There is only 4 empty procedure fields to load", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmProcCode3.Value = 0
            CmProcCode3.Focus()
            Exit Sub
          End If

          For i As Integer = 0 To DV.Count - 1
            IsPushProc = True
            Select Case i
              Case 0 : CmProcCode3.Value = DV(i)("IDPROCCODE")
              Case 1 : CmProcCode4.Value = DV(i)("IDPROCCODE")
                TxDateFrom4.Value = TxDateFrom1.Value
                TxDateTo4.Value = TxDateTo1.Value
              Case 2 : CmProcCode5.Value = DV(i)("IDPROCCODE")
                TxDateFrom5.Value = TxDateFrom1.Value
                TxDateTo5.Value = TxDateTo1.Value
              Case 3 : CmProcCode6.Value = DV(i)("IDPROCCODE")
                TxDateFrom6.Value = TxDateFrom1.Value
                TxDateTo6.Value = TxDateTo1.Value
            End Select
          Next
          ' Example: a group of 4 gives DV.Count - 1 = 3, so focus goes to CmProcCode6, the last
          ' line filled.
          Select Case DV.Count - 1
            Case 1 : CmProcCode4.Focus()
            Case 2 : CmProcCode5.Focus()
            Case 3 : CmProcCode6.Focus()
          End Select
        End If
      End If
    End If
  End Sub

  Private Sub CmProcCode3_ValueChanged() Handles CmProcCode3.ValueChanged
    If Mode = C_NEW AndAlso CmProcCode3.Value > 0 Then
      Dim idModif As Integer
      idModif = CmProcCode3.GetIdModif()
      If idModif = 0 Then
        CmModif3A.Value = Dp.Mod3A
      Else
        CmModif3A.Value = idModif
      End If

      idModif = CmProcCode3.GetIdModif2()
      If idModif = 0 Then
        CmModif3B.Value = Dp.Mod3B
      Else
        CmModif3B.Value = idModif
      End If
      SelecChLine(3)
    End If
    SetControls()
  End Sub


  Private Sub CmProcCode4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmProcCode4.Validated
    If CmProcCode4.Value > 0 Then
      Dim ProcCode = DM.ProcCode.GetRowById2(CmProcCode4.Value)
      If ProcCode Is Nothing Then
        Dim DV As DataView = DM.GetData("select PROCGRPITEMS.ID, PROCGRPITEMS.IDPROCCODE " & _
                                        "from PROCCODE JOIN PROCGRPITEMS ON PROCCODE.ID = PROCGRPITEMS.IDPROCCODE " & _
                                        "WHERE IDPROCGRP=" & CmProcCode4.Value.ToString & " ORDER BY PROCGRPITEMS.ID")
        If Not DV Is Nothing AndAlso DV.Count <> 0 Then
          If DV.Count > 3 Then
            MessageBox.Show("This push group contains " + DV.Count.ToString + " procedures." + vbNewLine + _
                            "There is only 3 empty procedure fields to load", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmProcCode4.Value = 0
            CmProcCode4.Focus()
            Exit Sub
          End If

          For i As Integer = 0 To DV.Count - 1
            IsPushProc = True
            Select Case i
              Case 0 : CmProcCode4.Value = DV(i)("IDPROCCODE")
              Case 1 : CmProcCode5.Value = DV(i)("IDPROCCODE")
                TxDateFrom5.Value = TxDateFrom1.Value
                TxDateTo5.Value = TxDateTo1.Value
              Case 2 : CmProcCode6.Value = DV(i)("IDPROCCODE")
                TxDateFrom6.Value = TxDateFrom1.Value
                TxDateTo6.Value = TxDateTo1.Value
            End Select
          Next
          Select Case DV.Count - 1
            Case 1 : CmProcCode5.Focus()
            Case 2 : CmProcCode6.Focus()
          End Select
        End If
      End If
    End If
  End Sub

  Private Sub CmProcCode4_ValueChanged() Handles CmProcCode4.ValueChanged
    If Mode = C_NEW AndAlso CmProcCode4.Value > 0 Then
      Dim idModif As Integer
      idModif = CmProcCode4.GetIdModif()
      If idModif = 0 Then
        CmModif4A.Value = Dp.Mod4A
      Else
        CmModif4A.Value = idModif
      End If

      idModif = CmProcCode4.GetIdModif2()
      If idModif = 0 Then
        CmModif4B.Value = Dp.Mod4B
      Else
        CmModif4B.Value = idModif
      End If
      SelecChLine(4)
    End If
    SetControls()
  End Sub


  Private Sub CmProcCode5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmProcCode5.Validated
    If CmProcCode5.Value > 0 Then
      Dim ProcCode = DM.ProcCode.GetRowById2(CmProcCode5.Value)
      If ProcCode Is Nothing Then
        Dim DV As DataView = DM.GetData("select PROCGRPITEMS.ID, PROCGRPITEMS.IDPROCCODE " & _
                                        "from PROCCODE JOIN PROCGRPITEMS ON PROCCODE.ID = PROCGRPITEMS.IDPROCCODE " & _
                                        "WHERE IDPROCGRP=" & CmProcCode5.Value.ToString & " ORDER BY PROCGRPITEMS.ID")
        If Not DV Is Nothing AndAlso DV.Count <> 0 Then
          If DV.Count > 2 Then
            MessageBox.Show("This push group contains " + DV.Count.ToString + " procedures." + vbNewLine + _
                            "There is only 2 empty procedure fields to load", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmProcCode5.Value = 0
            CmProcCode5.Focus()
            Exit Sub
          End If

          For i As Integer = 0 To DV.Count - 1
            IsPushProc = True
            Select Case i
              Case 0 : CmProcCode5.Value = DV(i)("IDPROCCODE")
              Case 1 : CmProcCode6.Value = DV(i)("IDPROCCODE")
                TxDateFrom6.Value = TxDateFrom1.Value
                TxDateTo6.Value = TxDateTo1.Value
            End Select
          Next
          CmProcCode6.Focus()
        End If
      End If
    End If
  End Sub

  Private Sub CmProcCode5_ValueChanged() Handles CmProcCode5.ValueChanged
    If Mode = C_NEW AndAlso CmProcCode5.Value > 0 Then
      Dim idModif As Integer
      idModif = CmProcCode5.GetIdModif()
      If idModif = 0 Then
        CmModif5A.Value = Dp.Mod5A
      Else
        CmModif5A.Value = idModif
      End If

      idModif = CmProcCode5.GetIdModif2()
      If idModif = 0 Then
        CmModif5B.Value = Dp.Mod5B
      Else
        CmModif5B.Value = idModif
      End If
      SelecChLine(5)
    End If
    SetControls()
  End Sub


  Private Sub CmProcCode6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmProcCode6.Validated
    If CmProcCode6.Value > 0 Then
      Dim ProcCode = DM.ProcCode.GetRowById2(CmProcCode6.Value)
      If ProcCode Is Nothing Then
        MessageBox.Show("You can't add push group in this field", _
                        C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        CmProcCode6.Value = 0
        CmProcCode6.Focus()
        Exit Sub
      End If
    End If
  End Sub

  Private Sub CmProcCode6_ValueChanged() Handles CmProcCode6.ValueChanged
    If Mode = C_NEW AndAlso CmProcCode6.Value > 0 Then
      Dim idModif As Integer
      idModif = CmProcCode6.GetIdModif()
      If idModif = 0 Then
        CmModif6A.Value = Dp.Mod6A
      Else
        CmModif6A.Value = idModif
      End If

      idModif = CmProcCode6.GetIdModif2()
      If idModif = 0 Then
        CmModif6B.Value = Dp.Mod6B
      Else
        CmModif6B.Value = idModif
      End If
      SelecChLine(6)
    End If
    SetControls()
  End Sub

#End Region

#Region "Calculate days and dollars fields with push"

  ''' <summary>
  ''' Runs for each of the four modifier boxes and for the procedure code. Units or days are
  ''' recalculated before dollars. One push that sets the code and both modifiers therefore
  ''' recalculates the line several times.
  ''' </summary>
  Private Sub CmModif1_ValueChanged() Handles CmModif1A.ValueChanged, CmModif1B.ValueChanged, CmModif1C.ValueChanged, _
                                              CmModif1D.ValueChanged, CmProcCode1.ValueChanged
    ' If CalculateUnitsOrDays1 changes TxUnits1, TxUnits1_ValueChanged also calls
    ' CalculateDollarsField1. The dollars may then be computed twice in one pass, and this second
    ' call uses the final units.
    CalculateUnitsOrDays1()
    CalculateDollarsField1()
  End Sub

  Private Sub CmModif2_ValueChanged() Handles CmModif2A.ValueChanged, CmModif2B.ValueChanged, CmModif2C.ValueChanged, _
                                              CmModif2D.ValueChanged, CmProcCode2.ValueChanged
    CalculateUnitsOrDays2()
    CalculateDollarsField2()
  End Sub

  Private Sub CmModif3_ValueChanged() Handles CmModif3A.ValueChanged, CmModif3B.ValueChanged, CmModif3C.ValueChanged, _
                                              CmModif3D.ValueChanged, CmProcCode3.ValueChanged
    CalculateUnitsOrDays3()
    CalculateDollarsField3()
  End Sub

  Private Sub CmModif4_ValueChanged() Handles CmModif4A.ValueChanged, CmModif4B.ValueChanged, CmModif4C.ValueChanged, _
                                              CmModif4D.ValueChanged, CmProcCode4.ValueChanged
    CalculateUnitsOrDays4()
    CalculateDollarsField4()
  End Sub

  Private Sub CmModif5_ValueChanged() Handles CmModif5A.ValueChanged, CmModif5B.ValueChanged, CmModif5C.ValueChanged, _
                                              CmModif5D.ValueChanged, CmProcCode5.ValueChanged
    CalculateUnitsOrDays5()
    CalculateDollarsField5()
  End Sub

  Private Sub CmModif6_ValueChanged() Handles CmModif6A.ValueChanged, CmModif6B.ValueChanged, CmModif6C.ValueChanged, _
                                              CmModif6D.ValueChanged, CmProcCode6.ValueChanged
    CalculateUnitsOrDays6()
    CalculateDollarsField6()
  End Sub

#End Region

#Region "Dates controls"

  ''' <summary>
  ''' Each change to From copies into To, so a line defaults to a single day of service.
  ''' </summary>
  Private Sub TxDateFrom1_ValueChanged() Handles TxDateFrom1.ValueChanged
    TxDateTo1.Value = TxDateFrom1.Value
  End Sub

  Private Sub TxDateFrom1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom1.LostFocus
    ' A value of 12/30/1899 is treated as an empty date and replaced with today. To is then set to
    ' match.
    If TxDateFrom1.Value = #12/30/1899# Then
      TxDateFrom1.Value = Date.Today
    End If
    ' To is overwritten whenever From loses focus. A multi-day range must therefore be entered in
    ' To after leaving From, and a To typed earlier is lost.
    TxDateTo1.Value = TxDateFrom1.Value
  End Sub


  ''' <summary>
  ''' Entering a From box copies the previous line's From date into it. Any value already typed
  ''' there is overwritten each time the box gains focus.
  ''' </summary>
  Private Sub TxDateFrom2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom2.GotFocus
    ' The assignment fires ValueChanged, so this line's To also takes the copied date. Tabbing
    ' down the lines carries one date through all of them, because each line copies the one above.
    TxDateFrom2.Value = TxDateFrom1.Value
  End Sub

  Private Sub TxDateFrom2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom2.LostFocus
    If TxDateFrom2.Value = #12/30/1899# Then
      TxDateFrom2.Value = Date.Today
    End If
    TxDateTo2.Value = TxDateFrom2.Value
  End Sub

  Private Sub TxDateFrom2_ValueChanged() Handles TxDateFrom2.ValueChanged
    TxDateTo2.Value = TxDateFrom2.Value
  End Sub

  ''' <summary>
  ''' To is reset to From before the check. Only the date range rules are applied here.
  ''' </summary>
  Private Sub TxDateFrom2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom2.Validated
    ' After this assignment, both date arguments passed to CheckDateFromTo hold the From date.
    ' Each check tests that one date, and any failure focuses TxDateFrom2.
    TxDateTo2.Value = TxDateFrom2.Value

    ' On failure, CheckDateFromTo moves focus itself. Exit Sub is already the last statement, so a
    ' False result changes nothing else here.
    If Not CheckDateFromTo(TxDateTo2.Value, TxDateFrom2.Value, TxDateFrom2, TxDateTo2) Then Exit Sub
  End Sub


  Private Sub TxDateFrom3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom3.GotFocus
    TxDateFrom3.Value = TxDateFrom2.Value
  End Sub

  Private Sub TxDateFrom3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom3.LostFocus
    If TxDateFrom3.Value = #12/30/1899# Then
      TxDateFrom3.Value = Date.Today
    End If
    TxDateTo3.Value = TxDateFrom3.Value
  End Sub

  Private Sub TxDateFrom3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom3.Validated
    TxDateTo3.Value = TxDateFrom3.Value

    If Not CheckDateFromTo(TxDateTo3.Value, TxDateFrom3.Value, TxDateFrom3, TxDateTo3) Then Exit Sub
  End Sub

  Private Sub TxDateFrom3_ValueChanged() Handles TxDateFrom3.ValueChanged
    TxDateTo3.Value = TxDateFrom3.Value
  End Sub


  Private Sub TxDateFrom4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom4.GotFocus
    TxDateFrom4.Value = TxDateFrom3.Value
  End Sub

  Private Sub TxDateFrom4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom4.LostFocus
    If TxDateFrom4.Value = #12/30/1899# Then
      TxDateFrom4.Value = Date.Today
    End If
    TxDateTo4.Value = TxDateFrom4.Value
  End Sub

  Private Sub TxDateFrom4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom4.Validated
    TxDateTo4.Value = TxDateFrom4.Value

    If Not CheckDateFromTo(TxDateTo4.Value, TxDateFrom4.Value, TxDateFrom4, TxDateTo4) Then Exit Sub
  End Sub

  Private Sub TxDateFrom4_ValueChanged() Handles TxDateFrom4.ValueChanged
    TxDateTo4.Value = TxDateFrom4.Value
  End Sub


  Private Sub TxDateFrom5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom5.GotFocus
    TxDateFrom5.Value = TxDateFrom4.Value
  End Sub

  Private Sub TxDateFrom5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom5.LostFocus
    If TxDateFrom5.Value = #12/30/1899# Then
      TxDateFrom5.Value = Date.Today
    End If
    TxDateTo5.Value = TxDateFrom5.Value
  End Sub

  Private Sub TxDateFrom5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom5.Validated
    TxDateTo5.Value = TxDateFrom5.Value

    If Not CheckDateFromTo(TxDateTo5.Value, TxDateFrom5.Value, TxDateFrom5, TxDateTo5) Then Exit Sub
  End Sub

  Private Sub TxDateFrom5_ValueChanged() Handles TxDateFrom5.ValueChanged
    TxDateTo5.Value = TxDateFrom5.Value
  End Sub


  Private Sub TxDateFrom6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom6.GotFocus
    TxDateFrom6.Value = TxDateFrom5.Value
  End Sub

  Private Sub TxDateFrom6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom6.LostFocus
    If TxDateFrom6.Value = #12/30/1899# Then
      TxDateFrom6.Value = Date.Today
    End If
    TxDateTo6.Value = TxDateFrom6.Value
  End Sub

  Private Sub TxDateFrom6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDateFrom6.Validated
    TxDateTo6.Value = TxDateFrom6.Value

    If Not CheckDateFromTo(TxDateTo6.Value, TxDateFrom6.Value, TxDateFrom6, TxDateTo6) Then Exit Sub
  End Sub

  Private Sub TxDateFrom6_ValueChanged() Handles TxDateFrom6.ValueChanged
    TxDateTo6.Value = TxDateFrom6.Value
  End Sub

#End Region

  ''' <summary>
  ''' Escape closes the form. The key is still passed on to the base class.
  ''' </summary>
  Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
    ' Close is requested first. The key still goes to the base handling, and its result is
    ' returned; other keys pass straight through.
    If keyData = Keys.Escape Then
      Me.Close()
    End If
    Return MyBase.ProcessDialogKey(keyData)
  End Function

  ''' <summary>
  ''' Reloads the choice lists of all 24 modifier boxes, four per line. It is public so callers
  ''' outside the form can trigger it.
  ''' </summary>
  Public Sub RefreshDataModifier()
    CmModif1A.ReloadData()
    CmModif1B.ReloadData()
    CmModif1C.ReloadData()
    CmModif1D.ReloadData()
    CmModif2A.ReloadData()
    CmModif2B.ReloadData()
    CmModif2C.ReloadData()
    CmModif2D.ReloadData()
    CmModif3A.ReloadData()
    CmModif3B.ReloadData()
    CmModif3C.ReloadData()
    CmModif3D.ReloadData()
    CmModif4A.ReloadData()
    CmModif4B.ReloadData()
    CmModif4C.ReloadData()
    CmModif4D.ReloadData()
    CmModif5A.ReloadData()
    CmModif5B.ReloadData()
    CmModif5C.ReloadData()
    CmModif5D.ReloadData()
    CmModif6A.ReloadData()
    CmModif6B.ReloadData()
    CmModif6C.ReloadData()
    CmModif6D.ReloadData()
  End Sub

  ''' <summary>
  ''' Sums the six line amounts into the balance box as text. For example, 120 + 45.5 gives
  ''' "$165.50" and 1234.5 gives "$1,234.50". With all lines empty the sum is "$0.00". A negative
  ''' sum shows as "$-5.00".
  ''' </summary>
  Public Sub CalcBalance()
    ' The total is rebuilt from all six boxes on each call, so it does not depend on which line
    ' changed.
    Dim Summa As Decimal = 0

    ' Every line's amount is added, including lines locked by MaxTrans.
    Summa += TxDollars1.Value
    Summa += TxDollars2.Value
    Summa += TxDollars3.Value
    Summa += TxDollars4.Value
    Summa += TxDollars5.Value
    Summa += TxDollars6.Value

    ' The format always keeps two decimals and at least one digit before the point. Only Text is
    ' set here.
    TxBalance.Text = "$" + Summa.ToString("###,##0.00").Trim
  End Sub

  Private Function CheckDateFromTo(ByVal DateFrom As Date, ByVal DateTo As Date) As Boolean
    Return CheckDateFromTo(DateFrom, DateTo, TxDateFrom1, TxDateTo1)
  End Function

  ''' <summary>
  ''' The checks run in a fixed order: future check on From, then on To, then, for new claims only,
  ''' back-days check on From and then on To. The first failure focuses the matching box and returns
  ''' False, so each call moves focus at most once.
  ''' </summary>
  Private Function CheckDateFromTo(ByVal DateFrom As Date, ByVal DateTo As Date, _
                                   ByVal FromBox As Control, ByVal ToBox As Control) As Boolean
    If CheckDateForFuture(DateFrom) = False Then
      FromBox.Focus()
      Return False
    End If
    If CheckDateForFuture(DateTo) = False Then
      ToBox.Focus()
      Return False
    End If

    ' Edit mode skips the back-days checks, so only the future-date checks apply to an existing
    ' claim.
    If Mode = C_NEW Then
      If CheckDateForBackDays(DateFrom) = False Then
        FromBox.Focus()
        Return False
      End If
      If CheckDateForBackDays(DateTo) = False Then
        ToBox.Focus()
        Return False
      End If
    End If
    Return True
  End Function

End Class
