''' <summary>
''' Carries one lookup record between callers: an integer id with two further integer ids, a code,
''' short code, name, status text, flags, and for postal entries a city and state. Each constructor
''' fills just the fields its parameters name, and ToString shows the record as trimmed code and
''' name.
''' </summary>
Public Class AlRwUniData
    Implements IDisposable
    Public Id As Integer
    Public IdModif As Integer
    Public IdModif2 As Integer

    Public Code As String
    Public SCut As String
    Public Name As String
    Public CStatus As String
    Public Informal As Boolean
    Public IsNotBill As Boolean = False
    Public City As String
    Public State As String
    Public IsAddItem As Boolean = False
    ''' <summary>
    ''' Only this overload sets every string to "", so Trim calls such as ToString's cannot meet
    ''' Nothing; IsAddItem keeps its False initializer.
    ''' </summary>
    Public Sub New()
        Id = 0
        IdModif = 0
        IdModif2 = 0
        Code = ""
        SCut = ""
        Name = ""
        CStatus = ""
        Informal = False
        IsNotBill = False
        City = ""
        State = ""
    End Sub
    ''' <summary>
    ''' Strings not passed to this or the overloads below stay Nothing, not "".
    ''' </summary>
    Public Sub New(nId As Integer, sCode As String, sName As String, sCStatus As String)

        Id = nId
        Code = sCode
        Name = sName
        CStatus = sCStatus

    End Sub
    Public Sub New(nId As Integer, sCode As String, sName As String, bInformal As Boolean)

        Id = nId
        Code = sCode
        Name = sName
        Informal = bInformal

    End Sub
    Public Sub New(nId As Integer, sCode As String, sScut As String, sName As String, bInformal As Boolean)

        Id = nId
        Code = sCode
        SCut = sScut
        Name = sName
        Informal = bInformal

    End Sub

    Public Sub New(nId As Integer, sCode As String, sName As String, bInformal As Boolean, bIsNotBill As Boolean, nIdModif As Integer, nIdModif2 As Integer)

        Id = nId
        Code = sCode
        Name = sName
        Informal = bInformal
        IsNotBill = bIsNotBill
        IdModif = nIdModif
        IdModif2 = nIdModif2

    End Sub
    Public Sub New(nId As Integer, sCode As String, sScut As String, sName As String, bInformal As Boolean, bIsNotBill As Boolean)

        Id = nId
        Code = sCode
        SCut = sScut
        Name = sName
        Informal = bInformal
        IsNotBill = bIsNotBill

    End Sub

    ''' <summary>
    ''' Putting the string first keeps this signature apart from the (Integer, String, String,
    ''' String) overload; the zip code is stored in Code.
    ''' </summary>
    Public Sub New(sZipCode As String, nId As Integer, sCity As String, sState As String)

        Id = nId
        Code = sZipCode
        City = sCity
        State = sState

    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub
    Public Overrides Function ToString() As String

        ' Both fields must be non-Nothing here; for example Code "  A1 " and Name "Main " give
        ' "A1, Main".
        Return Code.Trim & ", " & Name.Trim

    End Function

End Class
