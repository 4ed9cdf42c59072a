Imports ZENTEVEL.bsMask

''' <summary>
''' The masked boxes every date, phone and amount field is built on: keys go through bsMask.
''' </summary>
Public Class ControlsTests

    Private Function TypeKeys(ByVal oMask As bsMask.bsMask, ByVal sKeys As String) As String
        Dim data As New bsMaskedTextData
        data.Text = oMask.GetEmptyValidString()
        For Each c As Char In sKeys
            oMask.ProcessKey(data, New bsMaskedKeyData(c, Keys.None), True)
        Next
        Return data.Text
    End Function

    <Fact>
    Public Sub DateMaskPlacesDigitsAroundTheDelimiters()
        Assert.Equal("12/25/2026", TypeKeys(New bsMask.bsMask("##/##/####"), "12252026"))
    End Sub

    <Fact>
    Public Sub MaskRefusesALetterInADigitSlot()
        Assert.Equal(TypeKeys(New bsMask.bsMask("##/##/####"), "12"), TypeKeys(New bsMask.bsMask("##/##/####"), "1x2"))
    End Sub

    <Fact>
    Public Sub TypedDelimiterJumpsToTheNextField()
        Dim oMask As New bsMask.bsMask("##/##/####")
        Dim data As New bsMaskedTextData
        data.Text = oMask.GetEmptyValidString()
        oMask.ProcessKey(data, New bsMaskedKeyData("1"c, Keys.None), True)
        oMask.ProcessKey(data, New bsMaskedKeyData("/"c, Keys.None), True)
        Assert.Equal(3, data.SelectionStart)
    End Sub
End Class
