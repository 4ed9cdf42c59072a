' Partial form logic that works on a six-by-six grid of check controls and on a rule for matching
' a diagnosis to one of six lines. ClearChXX unchecks one grid column. IsDiagSelected compares a
' diagnosis id with six per-line values held on Dp. Both read form state set elsewhere (Mode,
' IsNewDiagnose, Dp), and the handle-destroyed handler releases the Dp reference.
Imports System.Data.SqlClient


Partial Public Class FrClaimsEdit6Tran
    Inherits bsFormRf

#Region "Vars"
#End Region

#Region "Controls"
#End Region

#Region "Private Form's Sub"

    ''' <summary>
    ''' Unchecks the six controls of column nCol, one per row; each name is Ch, then the row digit,
    ''' then the column digit, so nCol 3 clears Ch13, Ch23 through Ch63 and leaves every other
    ''' column untouched.
    ''' </summary>
    Private Sub ClearChXX(ByVal nCol As Integer)
        ' A value outside 1 to 6 matches no case, so the call changes nothing.
        Select Case nCol
            Case 1
                Ch11.Checked = False
                Ch21.Checked = False
                Ch31.Checked = False
                Ch41.Checked = False
                Ch51.Checked = False
                Ch61.Checked = False
            Case 2
                Ch12.Checked = False
                Ch22.Checked = False
                Ch32.Checked = False
                Ch42.Checked = False
                Ch52.Checked = False
                Ch62.Checked = False
            Case 3
                Ch13.Checked = False
                Ch23.Checked = False
                Ch33.Checked = False
                Ch43.Checked = False
                Ch53.Checked = False
                Ch63.Checked = False
            Case 4
                Ch14.Checked = False
                Ch24.Checked = False
                Ch34.Checked = False
                Ch44.Checked = False
                Ch54.Checked = False
                Ch64.Checked = False
            Case 5
                Ch15.Checked = False
                Ch25.Checked = False
                Ch35.Checked = False
                Ch45.Checked = False
                Ch55.Checked = False
                Ch65.Checked = False
            Case 6
                Ch16.Checked = False
                Ch26.Checked = False
                Ch36.Checked = False
                Ch46.Checked = False
                Ch56.Checked = False
                Ch66.Checked = False
        End Select
    End Sub

    ''' <summary>
    ''' Returns True when the id equals any of the six values Dp holds for line nLine, or when that
    ''' line's ProcId is zero; a new record or a new diagnosis accepts every id.
    ''' </summary>
    Private Function IsDiagSelected(ByVal IdDefDiag As Integer, ByVal nLine As Integer) As Boolean
        ' Or does not short-circuit, so IsNewDiagnose is evaluated even when Mode already equals
        ' C_NEW.
        If Mode = C_NEW Or IsNewDiagnose Then Return True

        ' Example: nLine 2 and IdDefDiag 7. If any of Dp.Diagnose21 to Diagnose26 equals 7, the
        ' result is True whatever ProcId2 holds; if none does, ProcId2 0 gives True and ProcId2 5
        ' gives False.
        Select Case nLine
            Case 1
                Select Case IdDefDiag
                    Case Dp.Diagnose11 : Return True
                    Case Dp.Diagnose12 : Return True
                    Case Dp.Diagnose13 : Return True
                    Case Dp.Diagnose14 : Return True
                    Case Dp.Diagnose15 : Return True
                    Case Dp.Diagnose16 : Return True
                    Case Else
                        ' A zero ProcId for the line turns the fallback into acceptance, so an id
                        ' matching none of the six values still counts as selected.
                        If Dp.ProcId1 = 0 Then Return True
                        Return False
                End Select
            Case 2
                Select Case IdDefDiag
                    Case Dp.Diagnose21 : Return True
                    Case Dp.Diagnose22 : Return True
                    Case Dp.Diagnose23 : Return True
                    Case Dp.Diagnose24 : Return True
                    Case Dp.Diagnose25 : Return True
                    Case Dp.Diagnose26 : Return True
                    Case Else
                        If Dp.ProcId2 = 0 Then Return True
                        Return False
                End Select
            Case 3
                Select Case IdDefDiag
                    Case Dp.Diagnose31 : Return True
                    Case Dp.Diagnose32 : Return True
                    Case Dp.Diagnose33 : Return True
                    Case Dp.Diagnose34 : Return True
                    Case Dp.Diagnose35 : Return True
                    Case Dp.Diagnose36 : Return True
                    Case Else
                        If Dp.ProcId3 = 0 Then Return True
                        Return False
                End Select
            Case 4
                Select Case IdDefDiag
                    Case Dp.Diagnose41 : Return True
                    Case Dp.Diagnose42 : Return True
                    Case Dp.Diagnose43 : Return True
                    Case Dp.Diagnose44 : Return True
                    Case Dp.Diagnose45 : Return True
                    Case Dp.Diagnose46 : Return True
                    Case Else
                        If Dp.ProcId4 = 0 Then Return True
                        Return False
                End Select
            Case 5
                Select Case IdDefDiag
                    Case Dp.Diagnose51 : Return True
                    Case Dp.Diagnose52 : Return True
                    Case Dp.Diagnose53 : Return True
                    Case Dp.Diagnose54 : Return True
                    Case Dp.Diagnose55 : Return True
                    Case Dp.Diagnose56 : Return True
                    Case Else
                        If Dp.ProcId5 = 0 Then Return True
                        Return False
                End Select
            Case 6
                Select Case IdDefDiag
                    Case Dp.Diagnose61 : Return True
                    Case Dp.Diagnose62 : Return True
                    Case Dp.Diagnose63 : Return True
                    Case Dp.Diagnose64 : Return True
                    Case Dp.Diagnose65 : Return True
                    Case Dp.Diagnose66 : Return True
                    Case Else
                        If Dp.ProcId6 = 0 Then Return True
                        Return False
                End Select
            ' A line number outside 1 to 6 counts as selected without reading Dp.
            Case Else
                Return True

        End Select
    End Function

#End Region

#Region "Form's Event"


    ''' <summary>
    ''' Releases the form's Dp reference when its window handle is destroyed.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Dp = Nothing
    End Sub


#End Region

    
End Class
