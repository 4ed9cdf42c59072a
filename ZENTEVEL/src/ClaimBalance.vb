' Builds a per-procedure balance for one claim from the database. The constructor reads the
' claim's TOTALCHARG and MINUTCHARG amounts through DM.Claims and loads the claim's TRANSACT rows,
' in ID order, into ClaimProcs, with each Balance starting at its charge. Only when a detailed
' balance is asked for does it go on to walk the claim's PAYNADJ rows and hand their
' per-transaction amounts to ClaimProcs.AddDetailPayment. IsDetailBalance then tells callers
' whether that detailed pass ran and was not cut short, and GetBalance reads a procedure's Balance
' by its position. Option Strict Off lets the untyped row values convert implicitly to Integer,
' Decimal and Boolean.
Option Strict Off
Option Explicit On

Public Class ClaimBalance
    Public IdClaim As Integer
    Public ClaimProcs As arClaimProcs
    Public TotalCharges As Decimal
    ''' <summary>
    ''' Added once, to the first procedure's UnitsCharge only, not spread over all procedures.
    ''' </summary>
    Public MinutCharges As Decimal
    ''' <summary>
    ''' Stays False unless IsDetailed is True and the claim has at least one TRANSACT row; see the
    ''' constructor for when it flips back.
    ''' </summary>
    Public IsDetailBalance As Boolean

    ''' <summary>
    ''' IdPaynAdjIgnore &gt; 0 leaves that one PAYNADJ row out of the detailed pass, so a balance
    ''' can be computed as if that row did not exist; 0 or less keeps every row. Each Exit Sub still
    ''' leaves a usable object: ClaimProcs is never Nothing, and fields not yet read keep their
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal nIdClaim As Integer, ByVal IsDetailed As Boolean, ByVal IdPaynAdjIgnore As Integer)
        Dim DV As DataView
        Dim rowOneStringItem As DataRowView
        Dim nPayNo As Integer
        Dim nPayType As Integer

        IdClaim = nIdClaim
        ClaimProcs = New arClaimProcs
        ' With claim id 0, ClaimProcs stays empty, both totals stay 0 and IsDetailBalance stays
        ' False.
        If IdClaim = 0 Then Exit Sub
        Dim row As DataRow
        ' A claim id with no matching row ends the same way as id 0.
        row = DM.Claims.GetRowById2(IdClaim)
        If row Is Nothing Then Exit Sub
        ' Implicit conversion from the row's Object value to Decimal relies on Option Strict Off.
        TotalCharges = row("TOTALCHARG")
        MinutCharges = row("MINUTCHARG")
        row = Nothing
        ' Ordering by ID fixes each procedure's position, so index k in this loop is the same
        ' Index that GetBalance takes. The id is an Integer, so the concatenated text is digits
        ' only.
        DV = DM.GetData("select ID,IDPROCCODE,SERVFROM,UNITSCHARG from TRANSACT where IDCLAIMS=" & IdClaim.ToString & " order by ID")
        If DV Is Nothing Then Exit Sub
        If DV.Count = 0 Then Exit Sub
        For k As Integer = 0 To DV.Count - 1
            rowOneStringItem = DV.Item(k)
            ClaimProcs.AddProcedure()
            ClaimProcs.ItemLast.IdTran = rowOneStringItem("ID")
            ClaimProcs.ItemLast.IdProc = rowOneStringItem("IDPROCCODE")
            ClaimProcs.ItemLast.UnitsCharge = rowOneStringItem("UNITSCHARG")
            ' Example: MINUTCHARG 10 with UNITSCHARG rows 50 then 30 gives starting charges and
            ' balances of 60 and 30.
            If k = 0 Then
                ClaimProcs.ItemLast.UnitsCharge = ClaimProcs.ItemLast.UnitsCharge + MinutCharges
            End If
            ' Each Balance equals its charge before any PAYNADJ row is read.
            ClaimProcs.ItemLast.Balance = ClaimProcs.ItemLast.UnitsCharge
        Next
        ' The first result is cleared and released before DV is reused for the PAYNADJ query.
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing

        ' In summary mode the constructor stops here: IsDetailBalance stays False and every
        ' Balance equals its charge.
        If Not IsDetailed Then Exit Sub

        ' Set before the scan, so a claim whose PAYNADJ rows are absent, or are all of the skipped
        ' types, still counts as detailed.
        IsDetailBalance = True

        If IdPaynAdjIgnore > 0 Then
            ' Rows are ordered by PNBDATE, with ties broken by ID, so detail amounts reach
            ' ClaimProcs in date order.
            DV = DM.GetData("select * from PAYNADJ where IDCLAIMS=" & IdClaim.ToString & " and ID!=" & IdPaynAdjIgnore.ToString & " order by PNBDATE,ID")
        Else
            DV = DM.GetData("select * from PAYNADJ where IDCLAIMS=" & IdClaim.ToString & " order by PNBDATE,ID")
        End If
        If DV Is Nothing Then Exit Sub
        If DV.Count = 0 Then Exit Sub
        For k As Integer = 0 To DV.Count - 1
            rowOneStringItem = DV.Item(k)
            nPayType = rowOneStringItem("PNBTYPE")
            nPayNo = rowOneStringItem("PNBTYPE2")
            ' Six types pass per-transaction detail. Billed, document, reassign and
            ' patient-responsibility rows are skipped, and so is any type that matches none of the
            ' cases.
            Select Case nPayType
                Case CN_PAYMENT_1
                    ' A detailed row hands all six IDTRn/SUMDETn pairs to ClaimProcs in order,
                    ' whatever they contain. A row without details ends the scan with
                    ' IsDetailBalance False, and amounts already passed from earlier rows stay in
                    ' ClaimProcs.
                    If rowOneStringItem("ISDETAILS") Then
                        IsDetailBalance = True
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR1"), rowOneStringItem("SUMDET1"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR2"), rowOneStringItem("SUMDET2"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR3"), rowOneStringItem("SUMDET3"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR4"), rowOneStringItem("SUMDET4"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR5"), rowOneStringItem("SUMDET5"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR6"), rowOneStringItem("SUMDET6"))
                    Else
                        IsDetailBalance = False
                        Exit For
                    End If
                Case CN_BILLED_2
                Case CN_ADJUSTMENTS_3
                    If rowOneStringItem("ISDETAILS") Then
                        IsDetailBalance = True
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR1"), rowOneStringItem("SUMDET1"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR2"), rowOneStringItem("SUMDET2"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR3"), rowOneStringItem("SUMDET3"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR4"), rowOneStringItem("SUMDET4"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR5"), rowOneStringItem("SUMDET5"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR6"), rowOneStringItem("SUMDET6"))
                    Else
                        IsDetailBalance = False
                        Exit For
                    End If
                Case CN_REFUND_4
                    If rowOneStringItem("ISDETAILS") Then
                        IsDetailBalance = True
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR1"), rowOneStringItem("SUMDET1"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR2"), rowOneStringItem("SUMDET2"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR3"), rowOneStringItem("SUMDET3"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR4"), rowOneStringItem("SUMDET4"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR5"), rowOneStringItem("SUMDET5"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR6"), rowOneStringItem("SUMDET6"))
                    Else
                        IsDetailBalance = False
                        Exit For
                    End If
                Case CN_COPAY_5
                    If rowOneStringItem("ISDETAILS") Then
                        IsDetailBalance = True
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR1"), rowOneStringItem("SUMDET1"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR2"), rowOneStringItem("SUMDET2"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR3"), rowOneStringItem("SUMDET3"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR4"), rowOneStringItem("SUMDET4"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR5"), rowOneStringItem("SUMDET5"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR6"), rowOneStringItem("SUMDET6"))
                    Else
                        IsDetailBalance = False
                        Exit For
                    End If
                Case CN_DEDUCTIBLE_BILLED_6
                    If rowOneStringItem("ISDETAILS") Then
                        IsDetailBalance = True
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR1"), rowOneStringItem("SUMDET1"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR2"), rowOneStringItem("SUMDET2"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR3"), rowOneStringItem("SUMDET3"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR4"), rowOneStringItem("SUMDET4"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR5"), rowOneStringItem("SUMDET5"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR6"), rowOneStringItem("SUMDET6"))
                    Else
                        IsDetailBalance = False
                        Exit For
                    End If
                Case CN_DOCUMENT_7
                Case CN_REASSIGN_8
                Case CN_DEDUCTIBLE_PAYMENT_9
                    If rowOneStringItem("ISDETAILS") Then
                        IsDetailBalance = True
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR1"), rowOneStringItem("SUMDET1"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR2"), rowOneStringItem("SUMDET2"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR3"), rowOneStringItem("SUMDET3"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR4"), rowOneStringItem("SUMDET4"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR5"), rowOneStringItem("SUMDET5"))
                        ClaimProcs.AddDetailPayment(rowOneStringItem("IDTR6"), rowOneStringItem("SUMDET6"))
                    Else
                        IsDetailBalance = False
                        Exit For
                    End If
                Case CN_PAT_RESPONSIBILITY_10
            End Select
        Next
    End Sub

    ''' <summary>
    ''' An Index past the last procedure gives 0. With three procedures, Index 2 returns the third
    ''' procedure's Balance and Index 3 returns 0.
    ''' </summary>
    Public Function GetBalance(ByVal Index As Integer) As Decimal
        GetBalance = 0
        If Index > ClaimProcs.Count - 1 Then Return 0
        GetBalance = ClaimProcs(Index).Balance
    End Function
End Class
