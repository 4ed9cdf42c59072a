' Stand-in for the Visual FoxPro OLE DB provider (VFPOLEDB.1): this file gives SQLite the Visual FoxPro
' functions the program's SQL calls (alltrim, str, val, dtoc, dtos, year, month, day, padr, empty ...).
Imports Mono.Data.Sqlite

Namespace OleDb

    Friend Module VfpFunctions
        Private Registered As Boolean
        Friend ReadOnly Rnd As New Random

        Public Sub RegisterAll()
            If Registered Then Return
            Registered = True
            For Each t As Type In GetType(VfpFunctions).Assembly.GetTypes()
                If t.IsSubclassOf(GetType(SqliteFunction)) Then SqliteFunction.RegisterFunction(t)
            Next
        End Sub

        Friend Function IsNull(ByVal v As Object) As Boolean
            Return v Is Nothing OrElse v Is DBNull.Value
        End Function

        Friend Function Text(ByVal v As Object) As String
            If TypeOf v Is Double Then Return CDbl(v).ToString(Globalization.CultureInfo.InvariantCulture)
            Return CStr(v)
        End Function

        Friend Function Num(ByVal v As Object) As Decimal
            Return DbfTable.ToDecimal(v)
        End Function

        ''' <summary>Gives SQLite an integer when the number has no fraction, else a double.</summary>
        Friend Function Out(ByVal d As Decimal) As Object
            If d = Decimal.Truncate(d) AndAlso Math.Abs(d) < 9.0E+18D Then Return CLng(d)
            Return CDbl(d)
        End Function
    End Module

    <SqliteFunction(Name:="ALLTRIM", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnAlltrim
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Return Text(args(0)).Trim(" "c, ChrW(0))
        End Function
    End Class

    <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Return CLng(Text(args(0)).Length)
        End Function
    End Class

    <SqliteFunction(Name:="VFPLEFT", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class FnLeft
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Dim s As String = Text(args(0))
            Dim n As Integer = CInt(Math.Max(0, Math.Min(s.Length, Num(args(1)))))
            Return s.Substring(0, n)
        End Function
    End Class

    <SqliteFunction(Name:="VFPRIGHT", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class FnRight
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Dim s As String = Text(args(0))
            Dim n As Integer = CInt(Math.Max(0, Math.Min(s.Length, Num(args(1)))))
            Return s.Substring(s.Length - n)
        End Function
    End Class

    ''' <summary>STR(n [, length [, decimals]]): right-aligned, length 10 and no decimals by default.</summary>
    <SqliteFunction(Name:="STR", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnStr
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args.Length = 0 OrElse IsNull(args(0)) Then Return DBNull.Value
            Dim len As Integer = If(args.Length > 1, CInt(Num(args(1))), 10)
            Dim dec As Integer = If(args.Length > 2, CInt(Num(args(2))), 0)
            If len <= 0 Then Return ""
            Return DbfTable.FormatNumber(Num(args(0)), len, Math.Max(0, dec))
        End Function
    End Class

    ''' <summary>VAL(text): the number at the start of the text, 0 when there is none.</summary>
    <SqliteFunction(Name:="VAL", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnVal
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return 0L
            ' A number or other non-text argument comes back unchanged here, whereas Visual
            ' FoxPro's VAL takes only character input and raises an error for any other type.
            If Not TypeOf args(0) Is String Then Return args(0)
            Dim m = System.Text.RegularExpressions.Regex.Match(CStr(args(0)), "^\s*[+-]?(\d+\.?\d*|\.\d+)")
            If Not m.Success Then Return 0L
            Return Out(Num(m.Value.Trim))
        End Function
    End Class

    <SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnYear
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Dim d As Date = DbfTable.ToDate(args(0))
            Return If(d = DbfTable.EmptyDate, 0L, CLng(d.Year))
        End Function
    End Class

    <SqliteFunction(Name:="MONTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnMonth
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Dim d As Date = DbfTable.ToDate(args(0))
            Return If(d = DbfTable.EmptyDate, 0L, CLng(d.Month))
        End Function
    End Class

    <SqliteFunction(Name:="DAY", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnDay
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Dim d As Date = DbfTable.ToDate(args(0))
            Return If(d = DbfTable.EmptyDate, 0L, CLng(d.Day))
        End Function
    End Class

    ''' <summary>DATE() is today; DATE(y, m, d) makes a date.</summary>
    <SqliteFunction(Name:="VFPDATE", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnDate
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim d As Date = Date.Today
            If args.Length = 3 Then d = New Date(CInt(Num(args(0))), CInt(Num(args(1))), CInt(Num(args(2))))
            Return d.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>DTOC(date): mm/dd/yyyy (SET DATE AMERICAN), blank for an empty date.</summary>
    <SqliteFunction(Name:="DTOC", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnDtoc
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args.Length = 0 OrElse IsNull(args(0)) Then Return DBNull.Value
            Dim d As Date = DbfTable.ToDate(args(0))
            If args.Length > 1 Then Return If(d = DbfTable.EmptyDate, Space(8), d.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture))
            Return If(d = DbfTable.EmptyDate, "  /  /    ", d.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture))
        End Function
    End Class

    <SqliteFunction(Name:="DTOS", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnDtos
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Dim d As Date = DbfTable.ToDate(args(0))
            Return If(d = DbfTable.EmptyDate, Space(8), d.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture))
        End Function
    End Class

    ''' <summary>EMPTY(x): blank text, zero, false or an empty date.</summary>
    <SqliteFunction(Name:="EMPTY", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnEmpty
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim v As Object = args(0)
            If IsNull(v) Then Return 0L
            If TypeOf v Is String Then
                Dim s As String = CStr(v).Trim
                Return If(s = "" OrElse s = "1899-12-30" OrElse s = "1899-12-30 00:00:00", 1L, 0L)
            End If
            Return If(Num(v) = 0D, 1L, 0L)
        End Function
    End Class

    <SqliteFunction(Name:="PADR", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnPadr
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args.Length < 2 OrElse IsNull(args(0)) Then Return DBNull.Value
            Dim s As String = Text(args(0))
            Dim n As Integer = Math.Max(0, CInt(Num(args(1))))
            Dim c As Char = If(args.Length > 2 AndAlso Text(args(2)) <> "", Text(args(2))(0), " "c)
            Return If(s.Length >= n, s.Substring(0, n), s.PadRight(n, c))
        End Function
    End Class

    <SqliteFunction(Name:="PADL", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnPadl
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args.Length < 2 OrElse IsNull(args(0)) Then Return DBNull.Value
            Dim s As String = Text(args(0))
            Dim n As Integer = Math.Max(0, CInt(Num(args(1))))
            Dim c As Char = If(args.Length > 2 AndAlso Text(args(2)) <> "", Text(args(2))(0), " "c)
            Return If(s.Length >= n, s.Substring(0, n), s.PadLeft(n, c))
        End Function
    End Class

    <SqliteFunction(Name:="SPACE", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnSpace
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return New String(" "c, Math.Max(0, CInt(Num(args(0)))))
        End Function
    End Class

    <SqliteFunction(Name:="VFPINT", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnInt
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Return CLng(Decimal.Truncate(Num(args(0))))
        End Function
    End Class

    ''' <summary>TRANSFORM(value [, picture]); a numeric picture such as '9999999.99' sets width and decimals.</summary>
    <SqliteFunction(Name:="TRANSF", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnTransf
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args.Length = 0 OrElse IsNull(args(0)) Then Return DBNull.Value
            Dim v As Object = args(0)
            ' Text is returned as it stands and any picture is ignored, whereas Visual FoxPro's
            ' TRANSFORM applies format codes such as @! to character values.
            If TypeOf v Is String Then Return v
            Dim pic As String = If(args.Length > 1 AndAlso Not IsNull(args(1)), Text(args(1)), "")
            ' A picture holding any character other than 9, #, period or comma is dropped and the
            ' value comes back as plain text, whereas Visual FoxPro applies format codes and other
            ' template characters.
            If pic = "" OrElse pic.Trim("9"c, "#"c, "."c, ","c) <> "" Then Return Text(v)
            Dim dot As Integer = pic.IndexOf("."c)
            Dim dec As Integer = If(dot < 0, 0, pic.Length - dot - 1)
            If pic.Contains(",") Then
                Return Num(v).ToString("#,##0." & New String("0"c, dec), Globalization.CultureInfo.InvariantCulture).TrimEnd("."c).PadLeft(pic.Length)
            End If
            Return DbfTable.FormatNumber(Num(v), pic.Length, dec)
        End Function
    End Class

    <SqliteFunction(Name:="TRANSFORM", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnTransform
        Inherits FnTransf
    End Class

    <SqliteFunction(Name:="RAND", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnRand
        Inherits SqliteFunction
        ''' <summary>
        ''' Every argument is ignored, so RAND(seed) does not reseed the shared generator as Visual
        ''' FoxPro's RAND does, and the sequence cannot be repeated.
        ''' </summary>
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            SyncLock Rnd
                Return Rnd.NextDouble()
            End SyncLock
        End Function
    End Class

End Namespace
