' Extends bsDbfDataset for the PHYS table with lookups of a physician's identifier codes stored in
' PHYSIDS. The IDType value picks the code column. GetID first looks for a row tied to the
' insurer, then for a row matching the insurer's PB33 type, and finally falls back to the
' physician's own TAXID or PROVUPIN. GetIDByInsType skips the insurer step, and GetIDByInsType2
' returns a qualifier for a matching type instead of a code.
Imports System.Data
Imports OleDb

Public Class bsDbfDatasetPhys
    Inherits bsDbfDataset

    Public Sub New()
        MyBase.New("PHYS")
    End Sub

    ''' <summary>
    ''' ID33NPI maps to no column in these methods, so asking for it always returns "".
    ''' </summary>
    Public Enum IDType As Byte
        ID24k = 0
        ID33 = 1
        IDERef = 2
        ID31 = 3
        ID33NPI = 4
    End Enum

    Public Function GetID(ByVal nPhysID As Integer, ByVal nInsurID As Integer, ByVal nType As IDType) As String
        Dim dv1 As DataView
        Dim rw As DataRow
        Dim rwIns As DataRow
        Dim SCOL As String
        Dim nInsType As Integer

        ' Only the four mapped types continue; any other value returns "" before the database is
        ' queried.
        Select Case nType
            Case IDType.ID24k : SCOL = "CODE24K"
            Case IDType.ID31 : SCOL = "CODE31"
            Case IDType.ID33 : SCOL = "CODE33"
            Case IDType.IDERef : SCOL = "CODEEREF"
            Case Else : Return ""
        End Select


        dv1 = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" + nPhysID.ToString)

        ' The first pass takes the first row tied to this exact insurer.
        For Each rw In dv1.Table.Rows
            If CInt(rw("IDINSUR")) = nInsurID Then
                GetID = CStr(rw(SCOL)).Trim
                Exit Function
            End If
        Next

        ' The second pass matches rows by the insurer's PB33 value instead of the insurer ID.
        rwIns = Main.DM.Insur.GetRowById2(nInsurID)
        nInsType = rwIns("PB33")

        For Each rw In dv1.Table.Rows
            If CInt(rw("IDTYPE")) = nInsType Then
                GetID = CStr(rw(SCOL)).Trim
                Exit Function
            End If
        Next

        ' With no PHYSIDS match, ID24k falls back to the physician's TAXID and the other three
        ' types to PROVUPIN.
        Dim rwPhys As DataRow
        rwPhys = Main.DM.Phys.GetRowById2(nPhysID)

        If Not rwPhys Is Nothing Then
            Select Case nType
                Case IDType.ID24k : Return CStr(rwPhys("TAXID")).Trim
                Case IDType.ID31 : Return CStr(rwPhys("PROVUPIN")).Trim
                Case IDType.ID33 : Return CStr(rwPhys("PROVUPIN")).Trim
                Case IDType.IDERef : Return CStr(rwPhys("PROVUPIN")).Trim
            End Select

        End If
        Return ""
    End Function

    ''' <summary>
    ''' Works like GetID without the insurer pass: the caller supplies the ID type directly.
    ''' </summary>
    Public Function GetIDByInsType(ByVal nPhysID As Integer, ByVal nInsIdType As Integer, ByVal nType As IDType) As String
        Dim dv1 As DataView
        Dim rw As DataRow
        Dim SCOL As String

        Select Case nType
            Case IDType.ID24k : SCOL = "CODE24K"
            Case IDType.ID31 : SCOL = "CODE31"
            Case IDType.ID33 : SCOL = "CODE33"
            Case IDType.IDERef : SCOL = "CODEEREF"
            Case Else : Return ""
        End Select


        dv1 = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" + nPhysID.ToString)

        For Each rw In dv1.Table.Rows
            If CInt(rw("IDTYPE")) = nInsIdType Then
                GetIDByInsType = CStr(rw(SCOL)).Trim
                Exit Function
            End If
        Next


        Dim rwPhys As DataRow
        rwPhys = Main.DM.Phys.GetRowById2(nPhysID)

        If Not rwPhys Is Nothing Then
            Select Case nType
                Case IDType.ID24k : Return CStr(rwPhys("TAXID")).Trim
                Case IDType.ID31 : Return CStr(rwPhys("PROVUPIN")).Trim
                Case IDType.ID33 : Return CStr(rwPhys("PROVUPIN")).Trim
                Case IDType.IDERef : Return CStr(rwPhys("PROVUPIN")).Trim
            End Select

        End If
        Return ""
    End Function

    ''' <summary>
    ''' Returns a two-character qualifier chosen by the IDTYPE of the first PHYSIDS row whose type
    ''' equals nInsIdType and is listed. Other rows are skipped, and "" is returned when none match.
    ''' </summary>
    Public Function GetIDByInsType2(ByVal nPhysID As Integer, ByVal nInsIdType As Integer, ByVal nType As IDType) As String
        Dim dv1 As DataView
        Dim rw As DataRow
        Dim SCOL As String

        Dim nIdType As Integer
        Select Case nType
            Case IDType.ID24k : SCOL = "CODE24K"
            Case IDType.ID31 : SCOL = "CODE31"
            Case IDType.ID33 : SCOL = "CODE33"
            Case IDType.IDERef : SCOL = "CODEEREF"
            ' ID33NPI or any unmapped nType returns "" before PHYSIDS is read.
            Case Else : Return ""
        End Select


        dv1 = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" + nPhysID.ToString)

        For Each rw In dv1.Table.Rows

            nIdType = rw("IDTYPE")
            If nIdType <> nInsIdType Then Continue For
            Select Case (nIdType)
                Case 2
                    Return "1G"
                Case 3
                    Return "0B"
                Case 5
                    Return "1A"
                Case 6
                    Return "1B"
                Case 7
                    Return "1C"
                Case 8
                    Return "1D"
                Case 9
                    Return "1H"
                Case 10
                    Return "B3"
                Case 11
                    Return "BQ"
                Case 12
                    Return "EI"
                Case 13
                    Return "FH"
                Case 14
                    Return "G2"
                Case 15
                    Return "SY"
                Case 16
                    Return "U3"
                Case 17
                    Return "X5"

            End Select
        Next

        Return ""

    End Function


End Class
