' Part of the System.Data.SqlServerCe stand-in: SQL functions added to SQLite (GETDATE, NEWID, SQLCE_DT) and the
' conversions between SQL CE values and what the SQLite file stores (dates as canonical text, Guids as text).

Namespace System.Data.SqlServerCe

    Friend Module SqlFunctions
        ''' <summary>Dates are stored in this one text form, so text comparison and ORDER BY follow time order.</summary>
        Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
        Private ReadOnly DateFormats As String() = {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF",
            "yyyy-MM-dd HH:mm", "yyyy.MM.dd", "yyyy.MM.dd HH:mm:ss.FFFFFFF", "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss.FFFFFFF", "yyyyMMdd",
            "yyyyMMdd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss.FFFFFFFK"}
        Private _registered As Boolean

        Public Sub Register()
            If _registered Then Return
            _registered = True
            SqliteFunction.RegisterFunction(GetType(GetDateFunction))
            SqliteFunction.RegisterFunction(GetType(NewIdFunction))
            SqliteFunction.RegisterFunction(GetType(DateFunction))
            SqliteFunction.RegisterFunction(GetType(NoCaseCollation))
        End Sub

        Public Function CanonDate(d As DateTime) As String
            Return d.ToString(DateFormat, CultureInfo.InvariantCulture)
        End Function

        Public Function TryParseDate(s As String, ByRef d As DateTime) As Boolean
            s = s.Trim()
            Return DateTime.TryParseExact(s, DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d) OrElse
                   DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, d) OrElse
                   DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d)
        End Function

        Public Function ParseDate(s As String) As DateTime
            Dim d As DateTime
            If TryParseDate(s, d) Then Return d
            Throw New SqlCeException("The conversion of '" & s & "' to datetime failed.")
        End Function

        ''' <summary>A value read from SQLite turned into the column's .NET type; left as is if it does not convert.</summary>
        Public Function ToType(v As Object, t As Type) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If t Is Nothing OrElse v.GetType() Is t Then Return v
            Try
                If t Is GetType(Guid) Then
                    If TypeOf v Is Byte() Then Return New Guid(DirectCast(v, Byte()))
                    Return New Guid(Convert.ToString(v, CultureInfo.InvariantCulture))
                End If
                If t Is GetType(DateTime) Then
                    If TypeOf v Is String Then Return ParseDate(DirectCast(v, String))
                    Return v
                End If
                If t Is GetType(Boolean) Then
                    If TypeOf v Is String Then
                        Dim s = DirectCast(v, String).Trim()
                        If s = "1" OrElse s = "0" Then Return s = "1"
                        Return Boolean.Parse(s)
                    End If
                    Return Convert.ToDecimal(v) <> 0D
                End If
                If t Is GetType(String) Then
                    If TypeOf v Is Guid Then Return DirectCast(v, Guid).ToString("D")
                    If TypeOf v Is DateTime Then Return CanonDate(DirectCast(v, DateTime))
                    Return Convert.ToString(v, CultureInfo.InvariantCulture)
                End If
                If t Is GetType(Byte()) Then Return v
                Return Convert.ChangeType(v, t, CultureInfo.InvariantCulture)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse
                                       TypeOf ex Is OverflowException OrElse TypeOf ex Is SqlCeException
                Return v
            End Try
        End Function
    End Module

    ''' <summary>T-SQL GETDATE(): the local time in the canonical date text.</summary>
    <SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend Class GetDateFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            Return CanonDate(DateTime.Now)
        End Function
    End Class

    ''' <summary>T-SQL NEWID(): a new Guid as text.</summary>
    <SqliteFunction(Name:="NEWID", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend Class NewIdFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            Return Guid.NewGuid().ToString("D")
        End Function
    End Class

    ''' <summary>SQLCE_DT(x): x as a datetime in the canonical text; used for CONVERT/CAST to datetime and by the
    ''' triggers that keep datetime columns canonical. Text that is no date stays as it is.</summary>
    <SqliteFunction(Name:="SQLCE_DT", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class DateFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            Dim v = args(0)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If TypeOf v Is DateTime Then Return CanonDate(DirectCast(v, DateTime))
            Dim d As DateTime
            If TypeOf v Is String AndAlso TryParseDate(DirectCast(v, String), d) Then Return CanonDate(d)
            Return v
        End Function
    End Class

    ''' <summary>NOCASE as SQL CE compares text (default collation): case ignored for all letters, trailing spaces ignored.
    ''' Replaces SQLite's ASCII-only NOCASE on connections of this assembly.</summary>
    <SqliteFunction(Name:="NOCASE", FuncType:=FunctionType.Collation)>
    Friend Class NoCaseCollation
        Inherits SqliteFunction
        Public Overrides Function Compare(param1 As String, param2 As String) As Integer
            Return CultureInfo.InvariantCulture.CompareInfo.Compare(param1.TrimEnd(" "c), param2.TrimEnd(" "c), CompareOptions.IgnoreCase)
        End Function
    End Class

End Namespace
