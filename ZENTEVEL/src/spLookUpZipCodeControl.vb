''' <summary>
''' A zip code lookup built on bsZipLookUpControl. Initialize defines grid columns and maps ZIPCODE
''' text to ID values. GetTextByValue and GetValueByText translate between the two, and when several
''' rows share a code, the row flagged LRU is preferred, with the first plain match as fallback.
''' After a positive pick, ValueChanged clears LRU on every row with that code and sets it on the
''' chosen ID, so typing the code again resolves to the last choice. With IsMandatory or
''' IsGreenEmptyAlways on, the text box shows ColorMandatoriField while Value is below 1. Otherwise
''' it shows BackColorNoMandatory, the color captured when either flag is first switched on.
''' </summary>
Public Class spLookUpZipCodeControl
    Inherits bsZipLookUpControl

    Public Sub New()
        MyBase.New()
    End Sub

    Private _IsMandatory As Boolean = False

    Public Property IsMandatory() As Boolean
        Get
            Return _IsMandatory
        End Get
        Set(ByVal Value As Boolean)
            If Value AndAlso Not _IsMandatory Then
                BackColorNoMandatory = TxText.BackColor
            End If
            _IsMandatory = Value
            RefreshBackColor()
        End Set
    End Property
    Private _IsGreenEmptyAlways As Boolean = False

    Public Property IsGreenEmptyAlways() As Boolean
        Get
            Return _IsGreenEmptyAlways
        End Get
        Set(ByVal Value As Boolean)
            If Value AndAlso (Not _IsMandatory And Not _IsGreenEmptyAlways) Then
                BackColorNoMandatory = Me.BackColor
            End If
            _IsGreenEmptyAlways = Value
            RefreshBackColor()
        End Set
    End Property



    Public Sub RefreshBackColor()
        If IsMandatory Then
            If Value < 1 Then
                TxText.BackColor = ColorMandatoriField
            Else
                TxText.BackColor = BackColorNoMandatory
            End If
        ElseIf IsGreenEmptyAlways Then
            If Value < 1 Then
                TxText.BackColor = ColorMandatoriField
            Else
                TxText.BackColor = BackColorNoMandatory
            End If
        Else
            TxText.BackColor = BackColorNoMandatory
        End If
    End Sub

    Private BackColorNoMandatory As System.Drawing.Color

    Protected Overrides Function Initialize() As Boolean
        cLookupCaption = "Select Zip Code"
        If IsDesign Or DM Is Nothing Then Return True
        browseinfo = New bsDataGrid.bsBrowseInfo
        browseinfo.AddTextColumn("ZIPCODE", "Zip Code", 70)
        browseinfo.AddTextColumn("CITY", "City", 120, 2000)
        browseinfo.AddTextColumn("STATE", "State", 50)
        colText = "ZIPCODE"
        colValue = "ID"
        IsInitialized = True
        Return True
    End Function

    Protected Overrides Function GetDataForLookup() As DataView
        Dim dataview As DataView = DM.ZipCodes.GetDataView()
        If Not dataview Is Nothing Then
            dataview.AllowNew = False
            dataview.Sort = "[ZIPCODE]"
        End If
        Return dataview
    End Function

    Protected Overrides Function GetTextByValue(ByVal value As Integer) As String
        Dim dataview As DataView = DM.GetData("select ZIPCODE from ZIPCODES where ID=" & value.ToString)
        If dataview Is Nothing Then
            Return ""
        Else
            If dataview.Table.Rows.Count = 0 Then
                Return ""
            Else
                Return CStr(dataview.Table.Rows(0)("ZIPCODE")).Trim
            End If
        End If
    End Function

    Protected Overrides Function GetValueByText(ByVal text As String) As Integer
        Dim dataview As DataView = DM.GetData("select ID from ZIPCODES where ZIPCODE='" & Replace(text, "'", "''") & "' and LRU")
        If dataview Is Nothing Then Return -1
        If dataview.Table.Rows.Count = 0 Then
            dataview = DM.GetData("select ID from ZIPCODES where ZIPCODE='" & Replace(text, "'", "''") & "'")
            If dataview Is Nothing Then Return -1
            If dataview.Table.Rows.Count = 0 Then Return -1
            Return CInt(dataview.Table.Rows(0)("ID"))
        End If
        Return CInt(dataview.Table.Rows(0)("ID"))
    End Function

    Private Sub spLookUpZipCodeControl_ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData) Handles Me.ValueChanged
        If IsMandatory Or IsGreenEmptyAlways Then
            RefreshBackColor()
        End If
        If data.Value <= 0 Then Return
        DM.Execute("update ZIPCODES set LRU = .F. where ZIPCODE='" & Replace(data.Text, "'", "''") & "'")
        DM.Execute("update ZIPCODES set LRU = .T. where ID=" & data.Value.ToString)
    End Sub
End Class
