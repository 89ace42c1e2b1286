' Inserts rows into the SQL Server table [StockTake] through twelve Friend Shared methods that all
' send the same parameterised INSERT and differ only in where the values and the connection come
' from. Values come either from typed arguments, where an optional argument holding Nothing is
' turned into DBNull.Value, or from a DataRow whose column values are passed on as they are. The
' first four methods open and dispose their own connection, the next four run on an open
' connection the caller owns, and the last four also enlist the caller's SqlTransaction. The
' variants that leave out the key read the generated key back with SELECT @@Identity on the same
' connection straight after the insert. Every failure except a thread abort reaches the caller as
' an ApplicationException that wraps the original exception.
Imports System.Data.SqlClient

Public Class clsSQLStocktake
#Region " Programmable Insert Methods "

    ''' --- Insert ------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake". All fields except the primary key
    ''' ('StockTakeID') are passed as parameters, the generated primary key is returned.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments ---------------------------------------------------------
    Friend Shared Function Insert( _
        ByVal strfldStockTakeProductDescription As String, _
        ByVal strfldStockTakeProductPackage As String, _
        ByVal decfldStockTakeProductWeight As Decimal, _
        ByVal intfldStockTakeProductQty As Integer, _
        ByVal strfldStockTakeProductCode As String, _
        ByVal strfldStockTakeProductBarCode As String, _
        ByVal strfldStockTakeGrade As String, _
        ByVal dtfldStockTakeBBD As Date, _
        ByVal lngfldStockTakeEAN As Int64, _
        ByVal decfldStockTakeProductPrice As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductType As String, _
        ByVal intfldStockTakeProductQtyCurrent As Nullable(Of Integer), _
        ByVal decfldStockTakeProductWeightCurrent As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductSpecie As String, _
        ByVal dtfldStockTakeDate As Nullable(Of Date), _
        ByVal lngfldStockTakeSerial As Nullable(Of Int64), _
        ByVal lngfldStockTakeLocationID As Nullable(Of Int64)) As Int64

        ' strConnectionStringSQL_IXRORIO is read again on every call and converted with CStr only
        ' when the SqlConnection is built, so each call uses whatever value that member holds at
        ' that moment. The first four methods get their connection this way. The later eight take
        ' an already open connection from the caller.
        Dim objConnectionString As Object = strConnectionStringSQL_IXRORIO

        ' The parameters bind by name, not by position, so the column list and the VALUES list
        ' need only agree with each other and with the Parameters.Add names below. Adding a column
        ' means changing both lists and adding one parameter, in each of the twelve methods.
        ' fldStockTakeID is left out here, so the database supplies the key and the method reads
        ' it back afterwards.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeProductDescription], [fldStockTakeProductPackage], [fldStockTakeProductWeight], " & _
            "[fldStockTakeProductQty], [fldStockTakeProductCode], [fldStockTakeProductBarCode], " & _
            "[fldStockTakeGrade], [fldStockTakeBBD], [fldStockTakeEAN], " & _
            "[fldStockTakeProductPrice], [fldStockTakeProductType], [fldStockTakeProductQtyCurrent], " & _
            "[fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], [fldStockTakeDate], " & _
            "[fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeProductDescription, @fldStockTakeProductPackage, @fldStockTakeProductWeight, " & _
            "@fldStockTakeProductQty, @fldStockTakeProductCode, @fldStockTakeProductBarCode, " & _
            "@fldStockTakeGrade, @fldStockTakeBBD, @fldStockTakeEAN, " & _
            "@fldStockTakeProductPrice, @fldStockTakeProductType, @fldStockTakeProductQtyCurrent, " & _
            "@fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, @fldStockTakeDate, " & _
            "@fldStockTakeSerial, @fldStockTakeLocationID)"

        ' Any exception from opening, binding, executing or reading the key ends up in the
        ' handlers below. The Using blocks still dispose the command and the connection as the
        ' exception passes through them, so a failed call does not leave this connection open.
        Try
            ' This connection belongs to this call alone. Both the INSERT and the identity query
            ' must run on it, because @@Identity is bound to the session of the connection that
            ' performed the insert.
            Using scConnection As New SqlConnection(CStr(objConnectionString))
                ' Open must succeed before any command is built. A bad connection string or an
                ' unreachable server fails here, before anything is written, and reaches the
                ' caller as the ApplicationException below.
                scConnection.Open()

                ' The INSERT command has its own Using block, so it is disposed before the
                ' identity query is created. The connection stays open across both.
                Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection)
                    ' CommandTimeout counts seconds. If the server has not finished the INSERT
                    ' after 30 seconds, the client cancels it and raises a SqlException, which the
                    ' catch wraps. Changing the limit here affects only this method.
                    scmdCommand.CommandTimeout = 30

                    ' Create parameters
                    ' strfldStockTakeProductDescription
                    scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = strfldStockTakeProductDescription
                    ' strfldStockTakeProductPackage
                    scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = strfldStockTakeProductPackage
                    ' decfldStockTakeProductWeight
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = decfldStockTakeProductWeight
                    ' intfldStockTakeProductQty
                    scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = intfldStockTakeProductQty
                    ' strfldStockTakeProductCode
                    scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = strfldStockTakeProductCode
                    ' strfldStockTakeProductBarCode
                    scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = strfldStockTakeProductBarCode
                    ' strfldStockTakeGrade
                    scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = strfldStockTakeGrade
                    ' dtfldStockTakeBBD
                    scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = dtfldStockTakeBBD
                    ' lngfldStockTakeEAN
                    scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = lngfldStockTakeEAN
                    ' decfldStockTakeProductPrice
                    If decfldStockTakeProductPrice Is Nothing Then
                        ' A Nullable with no value boxes to Nothing, and ADO.NET treats a
                        ' parameter whose Value is Nothing as not supplied, so the statement would
                        ' fail with a missing-parameter error; DBNull.Value sends an SQL NULL
                        ' instead. Each optional argument below follows this pattern. The nine
                        ' arguments bound above have no such branch: the value types always carry
                        ' a value, and a Nothing passed for one of the five strings reaches its
                        ' parameter unchanged.
                        scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        ' Assigning the Nullable to the Object-typed Value boxes the Decimal it
                        ' contains, not the Nullable wrapper. No precision or scale is set on this
                        ' Decimal parameter, so SqlClient derives them from each value it is
                        ' given.
                        scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = decfldStockTakeProductPrice
                    End If
                    ' strfldStockTakeProductType
                    If strfldStockTakeProductType Is Nothing Then
                        ' Strings need the same branch. Only a Nothing reference becomes NULL, and
                        ' any actual string, whatever its content, is sent as given.
                        scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        ' VarChar is given no Size, so SqlClient sizes the parameter from the
                        ' length of the string passed in.
                        scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = strfldStockTakeProductType
                    End If
                    ' intfldStockTakeProductQtyCurrent
                    If intfldStockTakeProductQtyCurrent Is Nothing Then
                        ' Nothing stores NULL in fldStockTakeProductQtyCurrent, which differs from
                        ' storing 0. A caller that passes 0 gets 0 in the column, and a caller
                        ' that passes Nothing gets NULL.
                        scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = DBNull.Value
                    Else
                        ' SqlDbType.Int is a 32-bit integer with the same range as the Integer
                        ' argument, so any value the caller can pass fits the parameter.
                        scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = intfldStockTakeProductQtyCurrent
                    End If
                    ' decfldStockTakeProductWeightCurrent
                    If decfldStockTakeProductWeightCurrent Is Nothing Then
                        ' The current weight is typed Money, like the required weight above. Money
                        ' is a fixed-point type with four decimal places: a weight of 2.5 is
                        ' stored as 2.5000, and digits past the fourth decimal place cannot be
                        ' kept.
                        scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = decfldStockTakeProductWeightCurrent
                    End If
                    ' strfldStockTakeProductSpecie
                    If strfldStockTakeProductSpecie Is Nothing Then
                        ' A missing specie is stored as NULL. Nothing here substitutes a default
                        ' value for it.
                        scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = strfldStockTakeProductSpecie
                    End If
                    ' dtfldStockTakeDate
                    If dtfldStockTakeDate Is Nothing Then
                        ' The stock-take date can be NULL, but fldStockTakeBBD above comes from a
                        ' plain Date and always gets a value. A caller that passes Nothing for it
                        ' sends the default Date, the first day of year 1. That value lies before
                        ' the earliest value the SQL datetime type can hold, so the insert fails
                        ' and the failure is wrapped below.
                        scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' A supplied date is sent as SQL datetime, which rounds times to steps of
                        ' about three milliseconds and cannot hold very early Date values. An
                        ' early value fails the whole insert.
                        scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = dtfldStockTakeDate
                    End If
                    ' lngfldStockTakeSerial
                    If lngfldStockTakeSerial Is Nothing Then
                        ' Serial and location ID are both optional 64-bit values. Each missing one
                        ' is stored as NULL, independently of the other.
                        scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        ' BigInt covers the full Int64 range, so the contained value passes
                        ' through unchanged.
                        scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = lngfldStockTakeSerial
                    End If
                    ' lngfldStockTakeLocationID
                    If lngfldStockTakeLocationID Is Nothing Then
                        ' A location ID of 0 is stored as 0, not as NULL; only Nothing produces
                        ' NULL.
                        scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = lngfldStockTakeLocationID
                    End If

                    ' ExecuteNonQuery runs the INSERT. A constraint violation, such as a NULL in a
                    ' column that does not allow it or a value the table's keys reject, comes back
                    ' as a SqlException. It ends the method through the catch below before any key
                    ' is read.
                    scmdCommand.ExecuteNonQuery()
                End Using

                ' Get autoincrement value 
                Using scmdID As New SqlCommand("SELECT @@Identity", scConnection)
                    ' @@Identity returns the last identity value generated in this connection's
                    ' session. It must therefore run on the same open connection, immediately
                    ' after the INSERT, and a new connection would not see this insert at all.
                    scmdID.CommandTimeout = 30
                    ' ExecuteScalar returns @@Identity as a numeric value boxed in an Object, and
                    ' CType converts it to Int64. For example, a new key of 57 arrives as Decimal
                    ' 57 and is returned as 57. If the session has generated no identity value,
                    ' the result is DBNull, the conversion throws, and the catch wraps that
                    ' exception. Assigning to the function name only sets the return value;
                    ' execution continues to Close.
                    Insert = CType(scmdID.ExecuteScalar(), Int64)
                End Using

                ' Close releases the connection before End Using disposes it. On the exception
                ' path only the disposal runs, and disposal also closes the connection.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This handler comes first so that a thread abort leaves unchanged. Without it, the
            ' general Exception handler below would catch the abort and turn it into an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure becomes an ApplicationException. Its message carries the method
            ' name and the original message, and the original exception is kept as InnerException,
            ' with its type, SQL error details and stack trace. Callers that catch SqlException
            ' directly will not see one at this level.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Function

    ''' --- Insert ------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake". All fields including the primary key
    ''' ('StockTakeID') are passed as parameters.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments ---------------------------------------------------------
    Friend Shared Sub Insert( _
        ByVal lngfldStockTakeID As Int64, _
        ByVal strfldStockTakeProductDescription As String, _
        ByVal strfldStockTakeProductPackage As String, _
        ByVal decfldStockTakeProductWeight As Decimal, _
        ByVal intfldStockTakeProductQty As Integer, _
        ByVal strfldStockTakeProductCode As String, _
        ByVal strfldStockTakeProductBarCode As String, _
        ByVal strfldStockTakeGrade As String, _
        ByVal dtfldStockTakeBBD As Date, _
        ByVal lngfldStockTakeEAN As Int64, _
        ByVal decfldStockTakeProductPrice As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductType As String, _
        ByVal intfldStockTakeProductQtyCurrent As Nullable(Of Integer), _
        ByVal decfldStockTakeProductWeightCurrent As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductSpecie As String, _
        ByVal dtfldStockTakeDate As Nullable(Of Date), _
        ByVal lngfldStockTakeSerial As Nullable(Of Int64), _
        ByVal lngfldStockTakeLocationID As Nullable(Of Int64))

        ' Same own-connection pattern as the Insert function above, but the key comes from
        ' lngfldStockTakeID. There is nothing to read back, so the Sub returns no value.
        Dim objConnectionString As Object = strConnectionStringSQL_IXRORIO

        ' fldStockTakeID comes first in both lists and is bound from lngfldStockTakeID, so the
        ' caller must choose a key that no existing row uses. The table's key constraint refuses a
        ' collision, and the refusal reaches the caller as the ApplicationException below.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeID], [fldStockTakeProductDescription], [fldStockTakeProductPackage], " & _
            "[fldStockTakeProductWeight], [fldStockTakeProductQty], [fldStockTakeProductCode], " & _
            "[fldStockTakeProductBarCode], [fldStockTakeGrade], [fldStockTakeBBD], " & _
            "[fldStockTakeEAN], [fldStockTakeProductPrice], [fldStockTakeProductType], " & _
            "[fldStockTakeProductQtyCurrent], [fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], " & _
            "[fldStockTakeDate], [fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeID, @fldStockTakeProductDescription, @fldStockTakeProductPackage, " & _
            "@fldStockTakeProductWeight, @fldStockTakeProductQty, @fldStockTakeProductCode, " & _
            "@fldStockTakeProductBarCode, @fldStockTakeGrade, @fldStockTakeBBD, " & _
            "@fldStockTakeEAN, @fldStockTakeProductPrice, @fldStockTakeProductType, " & _
            "@fldStockTakeProductQtyCurrent, @fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, " & _
            "@fldStockTakeDate, @fldStockTakeSerial, @fldStockTakeLocationID)"

        ' The Try covers opening, binding and executing. There is only one statement, so the row
        ' is either written in a single step or not at all.
        Try
            ' The connection is created, opened and disposed inside this call, so the caller needs
            ' no connection of its own.
            Using scConnection As New SqlConnection(CStr(objConnectionString))
                scConnection.Open()

                Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection)
                    ' The 30-second limit applies to the one INSERT. There is no identity query
                    ' here to time out.
                    scmdCommand.CommandTimeout = 30
                    ' Create parameters
                    ' lngfldStockTakeID
                    scmdCommand.Parameters.Add("@fldStockTakeID", SqlDbType.BigInt).Value = lngfldStockTakeID
                    ' strfldStockTakeProductDescription
                    scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = strfldStockTakeProductDescription
                    ' strfldStockTakeProductPackage
                    scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = strfldStockTakeProductPackage
                    ' decfldStockTakeProductWeight
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = decfldStockTakeProductWeight
                    ' intfldStockTakeProductQty
                    scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = intfldStockTakeProductQty
                    ' strfldStockTakeProductCode
                    scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = strfldStockTakeProductCode
                    ' strfldStockTakeProductBarCode
                    scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = strfldStockTakeProductBarCode
                    ' strfldStockTakeGrade
                    scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = strfldStockTakeGrade
                    ' dtfldStockTakeBBD
                    scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = dtfldStockTakeBBD
                    ' lngfldStockTakeEAN
                    scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = lngfldStockTakeEAN
                    ' decfldStockTakeProductPrice
                    If decfldStockTakeProductPrice Is Nothing Then
                        ' The key and the nine required values are bound without null checks. From
                        ' here on, each optional argument with no value is turned into
                        ' DBNull.Value, as in the function above.
                        scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = decfldStockTakeProductPrice
                    End If
                    ' strfldStockTakeProductType
                    If strfldStockTakeProductType Is Nothing Then
                        scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = strfldStockTakeProductType
                    End If
                    ' intfldStockTakeProductQtyCurrent
                    If intfldStockTakeProductQtyCurrent Is Nothing Then
                        scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = intfldStockTakeProductQtyCurrent
                    End If
                    ' decfldStockTakeProductWeightCurrent
                    If decfldStockTakeProductWeightCurrent Is Nothing Then
                        scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = decfldStockTakeProductWeightCurrent
                    End If
                    ' strfldStockTakeProductSpecie
                    If strfldStockTakeProductSpecie Is Nothing Then
                        scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = strfldStockTakeProductSpecie
                    End If
                    ' dtfldStockTakeDate
                    If dtfldStockTakeDate Is Nothing Then
                        ' The stock-take date column may end up NULL, while fldStockTakeBBD, bound
                        ' above from a non-nullable Date, always receives a value.
                        scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = dtfldStockTakeDate
                    End If
                    ' lngfldStockTakeSerial
                    If lngfldStockTakeSerial Is Nothing Then
                        scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = lngfldStockTakeSerial
                    End If
                    ' lngfldStockTakeLocationID
                    If lngfldStockTakeLocationID Is Nothing Then
                        scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = lngfldStockTakeLocationID
                    End If

                    ' A single parameterised statement writes the key and the seventeen other
                    ' values together, so a failure leaves no partial row.
                    scmdCommand.ExecuteNonQuery()
                End Using

                ' Close ends the session before disposal. A later call opens a fresh connection
                ' from the same connection string.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, ahead of the general handler, as in the
            ' function above.
            Throw
        Catch ex As Exception
            ' The wrapped exception keeps the SqlException, for example a key collision, as
            ' InnerException so the caller can inspect its error number.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

    ''' --- InsertAutoKeys ----------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using DataRow object. All columns except
    ''' the primary key ('StockTakeID') are read from the DataRow object, the generated
    ''' primary key is written back to the DataRow object after the record is inserted.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments ---------------------------------------------------------
    Friend Shared Sub InsertAutoKeys(ByVal drRow As DataRow)
        ' Values come from drRow by column name instead of from arguments. The row must therefore
        ' have a column for each name used below, including fldStockTakeID, which receives the new
        ' key. Reading a name the row lacks throws ArgumentException, which is wrapped below.
        Dim objConnectionString As Object = strConnectionStringSQL_IXRORIO

        ' fldStockTakeID is absent from this statement, so any value already in
        ' drRow("fldStockTakeID") is ignored for the insert and replaced afterwards.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeProductDescription], [fldStockTakeProductPackage], [fldStockTakeProductWeight], " & _
            "[fldStockTakeProductQty], [fldStockTakeProductCode], [fldStockTakeProductBarCode], " & _
            "[fldStockTakeGrade], [fldStockTakeBBD], [fldStockTakeEAN], " & _
            "[fldStockTakeProductPrice], [fldStockTakeProductType], [fldStockTakeProductQtyCurrent], " & _
            "[fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], [fldStockTakeDate], " & _
            "[fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeProductDescription, @fldStockTakeProductPackage, @fldStockTakeProductWeight, " & _
            "@fldStockTakeProductQty, @fldStockTakeProductCode, @fldStockTakeProductBarCode, " & _
            "@fldStockTakeGrade, @fldStockTakeBBD, @fldStockTakeEAN, " & _
            "@fldStockTakeProductPrice, @fldStockTakeProductType, @fldStockTakeProductQtyCurrent, " & _
            "@fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, @fldStockTakeDate, " & _
            "@fldStockTakeSerial, @fldStockTakeLocationID)"

        ' A Nothing drRow fails at the first column read with a NullReferenceException, and the
        ' general handler wraps it like any other failure.
        Try
            ' This variant opens and disposes its own connection, like the first Insert, so the
            ' caller supplies only the row.
            Using scConnection As New SqlConnection(CStr(objConnectionString))
                scConnection.Open()

                Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection)
                    ' No branches that turn Nothing into DBNull are needed here. A DataRow holds
                    ' DBNull.Value for an empty field, and that value passes straight into the
                    ' parameter, so SQL receives NULL. For example, a row whose
                    ' fldStockTakeProductPrice is DBNull stores NULL in the price column. Each
                    ' value is handed over as an Object and converted to the parameter's SqlDbType
                    ' when the command runs, so text in fldStockTakeProductQty fails at
                    ' ExecuteNonQuery.
                    scmdCommand.CommandTimeout = 30

                    ' Create parameters
                    ' strfldStockTakeProductDescription
                    scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = drRow("fldStockTakeProductDescription")
                    ' strfldStockTakeProductPackage
                    scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = drRow("fldStockTakeProductPackage")
                    ' decfldStockTakeProductWeight
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = drRow("fldStockTakeProductWeight")
                    ' intfldStockTakeProductQty
                    scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = drRow("fldStockTakeProductQty")
                    ' strfldStockTakeProductCode
                    scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductCode")
                    ' strfldStockTakeProductBarCode
                    scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductBarCode")
                    ' strfldStockTakeGrade
                    scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = drRow("fldStockTakeGrade")
                    ' dtfldStockTakeBBD
                    scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = drRow("fldStockTakeBBD")
                    ' lngfldStockTakeEAN
                    scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = drRow("fldStockTakeEAN")
                    ' decfldStockTakeProductPrice
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = drRow("fldStockTakeProductPrice")
                    ' strfldStockTakeProductType
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = drRow("fldStockTakeProductType")
                    ' intfldStockTakeProductQtyCurrent
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = drRow("fldStockTakeProductQtyCurrent")
                    ' decfldStockTakeProductWeightCurrent
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = drRow("fldStockTakeProductWeightCurrent")
                    ' strfldStockTakeProductSpecie
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = drRow("fldStockTakeProductSpecie")
                    ' dtfldStockTakeDate
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = drRow("fldStockTakeDate")
                    ' lngfldStockTakeSerial
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = drRow("fldStockTakeSerial")
                    ' lngfldStockTakeLocationID
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = drRow("fldStockTakeLocationID")

                    ' If the insert fails, drRow is left unchanged, because the key is written
                    ' into it only after this call succeeds.
                    scmdCommand.ExecuteNonQuery()
                End Using

                ' Get autoincrement value 
                Using scmdID As New SqlCommand("SELECT @@Identity", scConnection)
                    ' The identity query runs on the same connection as the INSERT, as it must for
                    ' @@Identity to report this insert's key.
                    scmdID.CommandTimeout = 30
                    ' The raw Object from ExecuteScalar, a boxed numeric, is stored into the row,
                    ' and the DataColumn's own type governs how it is converted. Writing the value
                    ' changes an Unchanged row to Modified, while an Added row stays Added. If the
                    ' assignment itself throws, for example on a read-only column, the exception
                    ' is wrapped below even though the database row already exists.
                    drRow("fldStockTakeID") = scmdID.ExecuteScalar()
                End Using

                ' Close comes after the row has been updated, so the connection is open for the
                ' whole insert-and-read sequence.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort bypasses the wrapping, as in the other methods.
            Throw
        Catch ex As Exception
            ' The message names InsertAutoKeys and carries the original message, and the original
            ' exception stays available as InnerException.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.InsertAutoKeys: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

    ''' --- InsertManualKeys --------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using DataRow object. All columns including
    ''' the primary key ('StockTakeID') are read from the DataRow object, nothing is
    ''' written back to the DataRow object after the record is inserted.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments ---------------------------------------------------------
    Friend Shared Sub InsertManualKeys(ByVal drRow As DataRow)
        ' All eighteen values, the key included, are read from drRow, which must contain every
        ' column name used below.
        Dim objConnectionString As Object = strConnectionStringSQL_IXRORIO

        ' The key comes from drRow("fldStockTakeID"). A DBNull there sends NULL for the key, and
        ' the table rejects it if that column does not allow NULL.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeID], [fldStockTakeProductDescription], [fldStockTakeProductPackage], " & _
            "[fldStockTakeProductWeight], [fldStockTakeProductQty], [fldStockTakeProductCode], " & _
            "[fldStockTakeProductBarCode], [fldStockTakeGrade], [fldStockTakeBBD], " & _
            "[fldStockTakeEAN], [fldStockTakeProductPrice], [fldStockTakeProductType], " & _
            "[fldStockTakeProductQtyCurrent], [fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], " & _
            "[fldStockTakeDate], [fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeID, @fldStockTakeProductDescription, @fldStockTakeProductPackage, " & _
            "@fldStockTakeProductWeight, @fldStockTakeProductQty, @fldStockTakeProductCode, " & _
            "@fldStockTakeProductBarCode, @fldStockTakeGrade, @fldStockTakeBBD, " & _
            "@fldStockTakeEAN, @fldStockTakeProductPrice, @fldStockTakeProductType, " & _
            "@fldStockTakeProductQtyCurrent, @fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, " & _
            "@fldStockTakeDate, @fldStockTakeSerial, @fldStockTakeLocationID)"
        ' Failures while reading the row, opening the connection or executing are all handled by
        ' the same two handlers.
        Try
            ' The connection is private to this call and is disposed on both the success and the
            ' failure path.
            Using scConnection As New SqlConnection(CStr(objConnectionString))
                scConnection.Open()

                Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection)
                    ' One INSERT runs under the 30-second limit, with no identity query after it.
                    scmdCommand.CommandTimeout = 30

                    ' Create parameters
                    ' lngfldStockTakeID
                    scmdCommand.Parameters.Add("@fldStockTakeID", SqlDbType.BigInt).Value = drRow("fldStockTakeID")
                    ' strfldStockTakeProductDescription
                    scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = drRow("fldStockTakeProductDescription")
                    ' strfldStockTakeProductPackage
                    scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = drRow("fldStockTakeProductPackage")
                    ' decfldStockTakeProductWeight
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = drRow("fldStockTakeProductWeight")
                    ' intfldStockTakeProductQty
                    scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = drRow("fldStockTakeProductQty")
                    ' strfldStockTakeProductCode
                    scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductCode")
                    ' strfldStockTakeProductBarCode
                    scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductBarCode")
                    ' strfldStockTakeGrade
                    scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = drRow("fldStockTakeGrade")
                    ' dtfldStockTakeBBD
                    scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = drRow("fldStockTakeBBD")
                    ' lngfldStockTakeEAN
                    scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = drRow("fldStockTakeEAN")
                    ' decfldStockTakeProductPrice
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = drRow("fldStockTakeProductPrice")
                    ' strfldStockTakeProductType
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = drRow("fldStockTakeProductType")
                    ' intfldStockTakeProductQtyCurrent
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = drRow("fldStockTakeProductQtyCurrent")
                    ' decfldStockTakeProductWeightCurrent
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = drRow("fldStockTakeProductWeightCurrent")
                    ' strfldStockTakeProductSpecie
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = drRow("fldStockTakeProductSpecie")
                    ' dtfldStockTakeDate
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = drRow("fldStockTakeDate")
                    ' lngfldStockTakeSerial
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = drRow("fldStockTakeSerial")
                    ' lngfldStockTakeLocationID
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = drRow("fldStockTakeLocationID")

                    ' Nothing is read back. The row keeps exactly the key it arrived with, and
                    ' this method does not touch its RowState.
                    scmdCommand.ExecuteNonQuery()
                End Using

                ' Closing before disposal releases the connection as soon as the single statement
                ' is done.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort propagates unwrapped.
            Throw
        Catch ex As Exception
            ' The original exception, for instance a key collision or a missing column name, is
            ' kept as InnerException of the ApplicationException.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

    ''' --- Insert --------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using specific SqlConnection object. All
    ''' fields except the primary key ('StockTakeID') are passed as parameters, the
    ''' generated primary key is returned.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments -----------------------------------------------------------------
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal strfldStockTakeProductDescription As String, _
        ByVal strfldStockTakeProductPackage As String, _
        ByVal decfldStockTakeProductWeight As Decimal, _
        ByVal intfldStockTakeProductQty As Integer, _
        ByVal strfldStockTakeProductCode As String, _
        ByVal strfldStockTakeProductBarCode As String, _
        ByVal strfldStockTakeGrade As String, _
        ByVal dtfldStockTakeBBD As Date, _
        ByVal lngfldStockTakeEAN As Int64, _
        ByVal decfldStockTakeProductPrice As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductType As String, _
        ByVal intfldStockTakeProductQtyCurrent As Nullable(Of Integer), _
        ByVal decfldStockTakeProductWeightCurrent As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductSpecie As String, _
        ByVal dtfldStockTakeDate As Nullable(Of Date), _
        ByVal lngfldStockTakeSerial As Nullable(Of Int64), _
        ByVal lngfldStockTakeLocationID As Nullable(Of Int64)) As Int64

        ' This variant does not open, close or dispose scConnection. The caller must pass a
        ' connection that is already open and keeps ownership of it afterwards. A closed
        ' connection makes ExecuteNonQuery throw InvalidOperationException, which is wrapped
        ' below.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeProductDescription], [fldStockTakeProductPackage], [fldStockTakeProductWeight], " & _
            "[fldStockTakeProductQty], [fldStockTakeProductCode], [fldStockTakeProductBarCode], " & _
            "[fldStockTakeGrade], [fldStockTakeBBD], [fldStockTakeEAN], " & _
            "[fldStockTakeProductPrice], [fldStockTakeProductType], [fldStockTakeProductQtyCurrent], " & _
            "[fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], [fldStockTakeDate], " & _
            "[fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeProductDescription, @fldStockTakeProductPackage, @fldStockTakeProductWeight, " & _
            "@fldStockTakeProductQty, @fldStockTakeProductCode, @fldStockTakeProductBarCode, " & _
            "@fldStockTakeGrade, @fldStockTakeBBD, @fldStockTakeEAN, " & _
            "@fldStockTakeProductPrice, @fldStockTakeProductType, @fldStockTakeProductQtyCurrent, " & _
            "@fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, @fldStockTakeDate, " & _
            "@fldStockTakeSerial, @fldStockTakeLocationID)"

        ' Only the two commands are created and disposed here. On any failure scConnection stays
        ' in whatever state the failure left it, and the caller decides what to do with it.
        Try
            ' If the caller has begun a transaction on scConnection, SqlClient refuses to run a
            ' command with no Transaction set. While a transaction is pending, the caller must use
            ' the variants that take stTransaction.
            Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection)
                ' Each command has its own 30-second limit, so the insert and the identity query
                ' together can take up to about 60 seconds.
                scmdCommand.CommandTimeout = 30

                ' Create parameters
                ' strfldStockTakeProductDescription
                scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = strfldStockTakeProductDescription
                ' strfldStockTakeProductPackage
                scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = strfldStockTakeProductPackage
                ' decfldStockTakeProductWeight
                scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = decfldStockTakeProductWeight
                ' intfldStockTakeProductQty
                scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = intfldStockTakeProductQty
                ' strfldStockTakeProductCode
                scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = strfldStockTakeProductCode
                ' strfldStockTakeProductBarCode
                scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = strfldStockTakeProductBarCode
                ' strfldStockTakeGrade
                scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = strfldStockTakeGrade
                ' dtfldStockTakeBBD
                scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = dtfldStockTakeBBD
                ' lngfldStockTakeEAN
                scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = lngfldStockTakeEAN
                ' decfldStockTakeProductPrice
                If decfldStockTakeProductPrice Is Nothing Then
                    ' Optional arguments map Nothing to DBNull.Value, exactly as in the variants
                    ' that open their own connection, so one argument set means the same row
                    ' whichever variant is called.
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = decfldStockTakeProductPrice
                End If
                ' strfldStockTakeProductType
                If strfldStockTakeProductType Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = strfldStockTakeProductType
                End If
                ' intfldStockTakeProductQtyCurrent
                If intfldStockTakeProductQtyCurrent Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = intfldStockTakeProductQtyCurrent
                End If
                ' decfldStockTakeProductWeightCurrent
                If decfldStockTakeProductWeightCurrent Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = decfldStockTakeProductWeightCurrent
                End If
                ' strfldStockTakeProductSpecie
                If strfldStockTakeProductSpecie Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = strfldStockTakeProductSpecie
                End If
                ' dtfldStockTakeDate
                If dtfldStockTakeDate Is Nothing Then
                    ' The same datetime rules apply: a Nothing stock-take date becomes NULL, and
                    ' fldStockTakeBBD is always sent and must lie within the SQL datetime range.
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = dtfldStockTakeDate
                End If
                ' lngfldStockTakeSerial
                If lngfldStockTakeSerial Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = lngfldStockTakeSerial
                End If
                ' lngfldStockTakeLocationID
                If lngfldStockTakeLocationID Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = lngfldStockTakeLocationID
                End If

                ' When this returns, the row exists on the caller's connection. The key has not
                ' yet been read.
                scmdCommand.ExecuteNonQuery()
            End Using

            ' Get autoincrement value 
            Using scmdID As New SqlCommand("SELECT @@Identity", scConnection)
                ' The two commands run back to back on the caller's session with no other
                ' statement between them. Other commands the caller later runs on scConnection do
                ' not affect the value already returned.
                scmdID.CommandTimeout = 30
                ' As in the first Insert, the boxed numeric is converted to Int64, and a DBNull
                ' result makes the conversion throw, which is wrapped below.
                Insert = CType(scmdID.ExecuteScalar(), Int64)
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, and scConnection is left open for the caller.
            Throw
        Catch ex As Exception
            ' The connection is not closed on failure. Its ownership stays with the caller, who
            ' must still dispose it.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Function

    ''' --- Insert --------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using specific SqlConnection object. All
    ''' fields including the primary key ('StockTakeID') are passed as parameters.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments -----------------------------------------------------------------
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal lngfldStockTakeID As Int64, _
        ByVal strfldStockTakeProductDescription As String, _
        ByVal strfldStockTakeProductPackage As String, _
        ByVal decfldStockTakeProductWeight As Decimal, _
        ByVal intfldStockTakeProductQty As Integer, _
        ByVal strfldStockTakeProductCode As String, _
        ByVal strfldStockTakeProductBarCode As String, _
        ByVal strfldStockTakeGrade As String, _
        ByVal dtfldStockTakeBBD As Date, _
        ByVal lngfldStockTakeEAN As Int64, _
        ByVal decfldStockTakeProductPrice As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductType As String, _
        ByVal intfldStockTakeProductQtyCurrent As Nullable(Of Integer), _
        ByVal decfldStockTakeProductWeightCurrent As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductSpecie As String, _
        ByVal dtfldStockTakeDate As Nullable(Of Date), _
        ByVal lngfldStockTakeSerial As Nullable(Of Int64), _
        ByVal lngfldStockTakeLocationID As Nullable(Of Int64))

        ' The key is supplied by the caller on the caller's connection. If fldStockTakeID is an
        ' identity column, SQL Server accepts an explicit value only while IDENTITY_INSERT is ON
        ' for [StockTake] in the same session, so a caller that needs this can set it on
        ' scConnection before calling.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeID], [fldStockTakeProductDescription], [fldStockTakeProductPackage], " & _
            "[fldStockTakeProductWeight], [fldStockTakeProductQty], [fldStockTakeProductCode], " & _
            "[fldStockTakeProductBarCode], [fldStockTakeGrade], [fldStockTakeBBD], " & _
            "[fldStockTakeEAN], [fldStockTakeProductPrice], [fldStockTakeProductType], " & _
            "[fldStockTakeProductQtyCurrent], [fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], " & _
            "[fldStockTakeDate], [fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeID, @fldStockTakeProductDescription, @fldStockTakeProductPackage, " & _
            "@fldStockTakeProductWeight, @fldStockTakeProductQty, @fldStockTakeProductCode, " & _
            "@fldStockTakeProductBarCode, @fldStockTakeGrade, @fldStockTakeBBD, " & _
            "@fldStockTakeEAN, @fldStockTakeProductPrice, @fldStockTakeProductType, " & _
            "@fldStockTakeProductQtyCurrent, @fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, " & _
            "@fldStockTakeDate, @fldStockTakeSerial, @fldStockTakeLocationID)"

        ' Only the command is disposed here. scConnection must already be open and stays open
        ' afterwards.
        Try
            ' If a transaction is pending on scConnection, this command has none attached and
            ' SqlClient rejects it. Use the variant that takes stTransaction.
            Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection)
                ' One statement under one 30-second limit; there is nothing to read back.
                scmdCommand.CommandTimeout = 30
                ' Create parameters
                ' lngfldStockTakeID
                scmdCommand.Parameters.Add("@fldStockTakeID", SqlDbType.BigInt).Value = lngfldStockTakeID
                ' strfldStockTakeProductDescription
                scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = strfldStockTakeProductDescription
                ' strfldStockTakeProductPackage
                scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = strfldStockTakeProductPackage
                ' decfldStockTakeProductWeight
                scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = decfldStockTakeProductWeight
                ' intfldStockTakeProductQty
                scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = intfldStockTakeProductQty
                ' strfldStockTakeProductCode
                scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = strfldStockTakeProductCode
                ' strfldStockTakeProductBarCode
                scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = strfldStockTakeProductBarCode
                ' strfldStockTakeGrade
                scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = strfldStockTakeGrade
                ' dtfldStockTakeBBD
                scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = dtfldStockTakeBBD
                ' lngfldStockTakeEAN
                scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = lngfldStockTakeEAN
                ' decfldStockTakeProductPrice
                If decfldStockTakeProductPrice Is Nothing Then
                    ' Optional values follow the same Nothing-to-DBNull mapping as every other
                    ' variant that takes typed arguments.
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = decfldStockTakeProductPrice
                End If
                ' strfldStockTakeProductType
                If strfldStockTakeProductType Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = strfldStockTakeProductType
                End If
                ' intfldStockTakeProductQtyCurrent
                If intfldStockTakeProductQtyCurrent Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = intfldStockTakeProductQtyCurrent
                End If
                ' decfldStockTakeProductWeightCurrent
                If decfldStockTakeProductWeightCurrent Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = decfldStockTakeProductWeightCurrent
                End If
                ' strfldStockTakeProductSpecie
                If strfldStockTakeProductSpecie Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = strfldStockTakeProductSpecie
                End If
                ' dtfldStockTakeDate
                If dtfldStockTakeDate Is Nothing Then
                    ' A Nothing stock-take date becomes NULL. A supplied one must fit the SQL
                    ' datetime range, or the insert fails.
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = dtfldStockTakeDate
                End If
                ' lngfldStockTakeSerial
                If lngfldStockTakeSerial Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = lngfldStockTakeSerial
                End If
                ' lngfldStockTakeLocationID
                If lngfldStockTakeLocationID Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = lngfldStockTakeLocationID
                End If

                ' A duplicate or NULL key fails here as a SqlException. Nothing has been written,
                ' and the connection stays open.
                scmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort propagates unwrapped.
            Throw
        Catch ex As Exception
            ' The caller's connection is left open after the wrap, so the caller still has to
            ' dispose it.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

    ''' --- InsertAutoKeys ------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using specific SqlConnection object and
    ''' a DataRow object. All columns except the primary key ('StockTakeID') are read from
    ''' the DataRow object, the generated primary key is written back to the DataRow object
    ''' after the record is inserted.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments -----------------------------------------------------------------
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As DataRow)
        ' Combines the caller's open connection with values read from drRow. The key is generated
        ' by the database and written back into the row.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeProductDescription], [fldStockTakeProductPackage], [fldStockTakeProductWeight], " & _
            "[fldStockTakeProductQty], [fldStockTakeProductCode], [fldStockTakeProductBarCode], " & _
            "[fldStockTakeGrade], [fldStockTakeBBD], [fldStockTakeEAN], " & _
            "[fldStockTakeProductPrice], [fldStockTakeProductType], [fldStockTakeProductQtyCurrent], " & _
            "[fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], [fldStockTakeDate], " & _
            "[fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeProductDescription, @fldStockTakeProductPackage, @fldStockTakeProductWeight, " & _
            "@fldStockTakeProductQty, @fldStockTakeProductCode, @fldStockTakeProductBarCode, " & _
            "@fldStockTakeGrade, @fldStockTakeBBD, @fldStockTakeEAN, " & _
            "@fldStockTakeProductPrice, @fldStockTakeProductType, @fldStockTakeProductQtyCurrent, " & _
            "@fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, @fldStockTakeDate, " & _
            "@fldStockTakeSerial, @fldStockTakeLocationID)"
        ' Column reads, execution and the key write-back share one handler, so a missing column
        ' name and a SQL error both surface as ApplicationException.
        Try
            ' The command runs on scConnection without opening it, so the caller must have opened
            ' it. With a transaction pending, the variant that takes stTransaction is required
            ' instead.
            Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection)
                ' The limit covers this INSERT only. The identity query sets its own 30-second
                ' limit.
                scmdCommand.CommandTimeout = 30

                ' Create parameters
                ' strfldStockTakeProductDescription
                scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = drRow("fldStockTakeProductDescription")
                ' strfldStockTakeProductPackage
                scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = drRow("fldStockTakeProductPackage")
                ' decfldStockTakeProductWeight
                scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = drRow("fldStockTakeProductWeight")
                ' intfldStockTakeProductQty
                scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = drRow("fldStockTakeProductQty")
                ' strfldStockTakeProductCode
                scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductCode")
                ' strfldStockTakeProductBarCode
                scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductBarCode")
                ' strfldStockTakeGrade
                scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = drRow("fldStockTakeGrade")
                ' dtfldStockTakeBBD
                scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = drRow("fldStockTakeBBD")
                ' lngfldStockTakeEAN
                scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = drRow("fldStockTakeEAN")
                ' decfldStockTakeProductPrice
                scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = drRow("fldStockTakeProductPrice")
                ' strfldStockTakeProductType
                scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = drRow("fldStockTakeProductType")
                ' intfldStockTakeProductQtyCurrent
                scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = drRow("fldStockTakeProductQtyCurrent")
                ' decfldStockTakeProductWeightCurrent
                scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = drRow("fldStockTakeProductWeightCurrent")
                ' strfldStockTakeProductSpecie
                scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = drRow("fldStockTakeProductSpecie")
                ' dtfldStockTakeDate
                scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = drRow("fldStockTakeDate")
                ' lngfldStockTakeSerial
                scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = drRow("fldStockTakeSerial")
                ' lngfldStockTakeLocationID
                scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = drRow("fldStockTakeLocationID")

                ' DBNull values in the row reach SQL as NULL. Values that cannot be converted to
                ' their parameter's type fail here, before any key is read.
                scmdCommand.ExecuteNonQuery()
            End Using

            ' Get autoincrement value 
            Using scmdID As New SqlCommand("SELECT @@Identity", scConnection)
                ' This query runs on the caller's connection right after the insert, so @@Identity
                ' refers to the row just written.
                scmdID.CommandTimeout = 30
                ' Writing the key changes the row's RowState, Unchanged to Modified or Added
                ' staying Added, which matters if the row is later passed to a data adapter. If
                ' this assignment fails, the database row already exists but the DataRow does not
                ' show its key.
                drRow("fldStockTakeID") = scmdID.ExecuteScalar()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown before the general handler can wrap it.
            Throw
        Catch ex As Exception
            ' The caller's connection stays open. drRow may already have been written to if the
            ' failure happened after the key assignment.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.InsertAutoKeys: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

    ''' --- InsertManualKeys ----------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using specific SqlConnection object and
    ''' a DataRow object. All columns including the primary key ('StockTakeID') are read
    ''' from the DataRow object, nothing is written back to the DataRow object after the
    ''' record is inserted.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments -----------------------------------------------------------------
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As DataRow)
        ' Values, including the key, come from drRow and are sent on the caller's open connection.
        ' Nothing comes back into the row.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeID], [fldStockTakeProductDescription], [fldStockTakeProductPackage], " & _
            "[fldStockTakeProductWeight], [fldStockTakeProductQty], [fldStockTakeProductCode], " & _
            "[fldStockTakeProductBarCode], [fldStockTakeGrade], [fldStockTakeBBD], " & _
            "[fldStockTakeEAN], [fldStockTakeProductPrice], [fldStockTakeProductType], " & _
            "[fldStockTakeProductQtyCurrent], [fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], " & _
            "[fldStockTakeDate], [fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeID, @fldStockTakeProductDescription, @fldStockTakeProductPackage, " & _
            "@fldStockTakeProductWeight, @fldStockTakeProductQty, @fldStockTakeProductCode, " & _
            "@fldStockTakeProductBarCode, @fldStockTakeGrade, @fldStockTakeBBD, " & _
            "@fldStockTakeEAN, @fldStockTakeProductPrice, @fldStockTakeProductType, " & _
            "@fldStockTakeProductQtyCurrent, @fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, " & _
            "@fldStockTakeDate, @fldStockTakeSerial, @fldStockTakeLocationID)"
        ' Every failure, from a missing column name to a key collision, is wrapped by the handlers
        ' below.
        Try
            ' The connection must be open and free of any pending transaction. For a transaction,
            ' the variant that takes stTransaction applies.
            Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection)
                ' Only one statement runs, within 30 seconds.
                scmdCommand.CommandTimeout = 30

                ' Create parameters
                ' lngfldStockTakeID
                scmdCommand.Parameters.Add("@fldStockTakeID", SqlDbType.BigInt).Value = drRow("fldStockTakeID")
                ' strfldStockTakeProductDescription
                scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = drRow("fldStockTakeProductDescription")
                ' strfldStockTakeProductPackage
                scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = drRow("fldStockTakeProductPackage")
                ' decfldStockTakeProductWeight
                scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = drRow("fldStockTakeProductWeight")
                ' intfldStockTakeProductQty
                scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = drRow("fldStockTakeProductQty")
                ' strfldStockTakeProductCode
                scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductCode")
                ' strfldStockTakeProductBarCode
                scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductBarCode")
                ' strfldStockTakeGrade
                scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = drRow("fldStockTakeGrade")
                ' dtfldStockTakeBBD
                scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = drRow("fldStockTakeBBD")
                ' lngfldStockTakeEAN
                scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = drRow("fldStockTakeEAN")
                ' decfldStockTakeProductPrice
                scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = drRow("fldStockTakeProductPrice")
                ' strfldStockTakeProductType
                scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = drRow("fldStockTakeProductType")
                ' intfldStockTakeProductQtyCurrent
                scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = drRow("fldStockTakeProductQtyCurrent")
                ' decfldStockTakeProductWeightCurrent
                scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = drRow("fldStockTakeProductWeightCurrent")
                ' strfldStockTakeProductSpecie
                scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = drRow("fldStockTakeProductSpecie")
                ' dtfldStockTakeDate
                scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = drRow("fldStockTakeDate")
                ' lngfldStockTakeSerial
                scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = drRow("fldStockTakeSerial")
                ' lngfldStockTakeLocationID
                scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = drRow("fldStockTakeLocationID")

                ' The row is only read, never written, so its values and RowState are the same
                ' after the call.
                scmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort propagates unchanged.
            Throw
        Catch ex As Exception
            ' The connection remains the caller's to close after this exception.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

    ''' --- Insert --------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using specific SqlConnection and SqlTransaction
    ''' objects. All fields except the primary key ('StockTakeID') are passed as parameters,
    ''' the generated primary key is returned.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments -----------------------------------------------------------------
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal strfldStockTakeProductDescription As String, _
        ByVal strfldStockTakeProductPackage As String, _
        ByVal decfldStockTakeProductWeight As Decimal, _
        ByVal intfldStockTakeProductQty As Integer, _
        ByVal strfldStockTakeProductCode As String, _
        ByVal strfldStockTakeProductBarCode As String, _
        ByVal strfldStockTakeGrade As String, _
        ByVal dtfldStockTakeBBD As Date, _
        ByVal lngfldStockTakeEAN As Int64, _
        ByVal decfldStockTakeProductPrice As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductType As String, _
        ByVal intfldStockTakeProductQtyCurrent As Nullable(Of Integer), _
        ByVal decfldStockTakeProductWeightCurrent As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductSpecie As String, _
        ByVal dtfldStockTakeDate As Nullable(Of Date), _
        ByVal lngfldStockTakeSerial As Nullable(Of Int64), _
        ByVal lngfldStockTakeLocationID As Nullable(Of Int64)) As Int64

        ' Same statement as the other variants without a key, run inside the caller's transaction
        ' on the caller's connection. stTransaction must belong to scConnection, or SqlClient
        ' rejects the command.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeProductDescription], [fldStockTakeProductPackage], [fldStockTakeProductWeight], " & _
            "[fldStockTakeProductQty], [fldStockTakeProductCode], [fldStockTakeProductBarCode], " & _
            "[fldStockTakeGrade], [fldStockTakeBBD], [fldStockTakeEAN], " & _
            "[fldStockTakeProductPrice], [fldStockTakeProductType], [fldStockTakeProductQtyCurrent], " & _
            "[fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], [fldStockTakeDate], " & _
            "[fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeProductDescription, @fldStockTakeProductPackage, @fldStockTakeProductWeight, " & _
            "@fldStockTakeProductQty, @fldStockTakeProductCode, @fldStockTakeProductBarCode, " & _
            "@fldStockTakeGrade, @fldStockTakeBBD, @fldStockTakeEAN, " & _
            "@fldStockTakeProductPrice, @fldStockTakeProductType, @fldStockTakeProductQtyCurrent, " & _
            "@fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, @fldStockTakeDate, " & _
            "@fldStockTakeSerial, @fldStockTakeLocationID)"
        ' Nothing here commits or rolls back. The row becomes permanent only when the caller
        ' commits stTransaction, and it disappears if the caller rolls back.
        Try
            ' Passing stTransaction enlists the INSERT in the caller's transaction. Until the
            ' caller commits, other sessions may wait on or not see this row, depending on their
            ' isolation level.
            Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection, stTransaction)
                ' Each of the two commands has a 30-second limit. A timeout leaves the transaction
                ' open for the caller to roll back or retry.
                scmdCommand.CommandTimeout = 30

                ' Create parameters
                ' strfldStockTakeProductDescription
                scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = strfldStockTakeProductDescription
                ' strfldStockTakeProductPackage
                scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = strfldStockTakeProductPackage
                ' decfldStockTakeProductWeight
                scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = decfldStockTakeProductWeight
                ' intfldStockTakeProductQty
                scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = intfldStockTakeProductQty
                ' strfldStockTakeProductCode
                scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = strfldStockTakeProductCode
                ' strfldStockTakeProductBarCode
                scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = strfldStockTakeProductBarCode
                ' strfldStockTakeGrade
                scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = strfldStockTakeGrade
                ' dtfldStockTakeBBD
                scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = dtfldStockTakeBBD
                ' lngfldStockTakeEAN
                scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = lngfldStockTakeEAN
                ' decfldStockTakeProductPrice
                If decfldStockTakeProductPrice Is Nothing Then
                    ' Optional arguments map Nothing to DBNull.Value here too, so a row inserted
                    ' inside a transaction is stored the same way as one inserted outside it.
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = decfldStockTakeProductPrice
                End If
                ' strfldStockTakeProductType
                If strfldStockTakeProductType Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = strfldStockTakeProductType
                End If
                ' intfldStockTakeProductQtyCurrent
                If intfldStockTakeProductQtyCurrent Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = intfldStockTakeProductQtyCurrent
                End If
                ' decfldStockTakeProductWeightCurrent
                If decfldStockTakeProductWeightCurrent Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = decfldStockTakeProductWeightCurrent
                End If
                ' strfldStockTakeProductSpecie
                If strfldStockTakeProductSpecie Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = strfldStockTakeProductSpecie
                End If
                ' dtfldStockTakeDate
                If dtfldStockTakeDate Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = dtfldStockTakeDate
                End If
                ' lngfldStockTakeSerial
                If lngfldStockTakeSerial Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = lngfldStockTakeSerial
                End If
                ' lngfldStockTakeLocationID
                If lngfldStockTakeLocationID Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = lngfldStockTakeLocationID
                End If

                ' The row is now written within the transaction and visible to later commands on
                ' the same transaction.
                scmdCommand.ExecuteNonQuery()
            End Using

            ' Get autoincrement value 
            Using scmdID As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query must carry the same transaction. SqlClient rejects a command
                ' without it while the connection has a pending transaction.
                scmdID.CommandTimeout = 30
                ' The key is returned while the transaction is still open. If the caller later
                ' rolls back, the row is gone but the identity value has still been consumed, so
                ' the table's keys can show gaps.
                Insert = CType(scmdID.ExecuteScalar(), Int64)
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, and the transaction is left for the caller to
            ' handle.
            Throw
        Catch ex As Exception
            ' A failure does not roll back stTransaction. After catching the ApplicationException,
            ' the caller decides whether to roll back or to continue.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Function

    ''' --- Insert --------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using specific SqlConnection and SqlTransaction
    ''' objects. All fields including the primary key ('StockTakeID') are passed as parameters.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments -----------------------------------------------------------------
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal lngfldStockTakeID As Int64, _
        ByVal strfldStockTakeProductDescription As String, _
        ByVal strfldStockTakeProductPackage As String, _
        ByVal decfldStockTakeProductWeight As Decimal, _
        ByVal intfldStockTakeProductQty As Integer, _
        ByVal strfldStockTakeProductCode As String, _
        ByVal strfldStockTakeProductBarCode As String, _
        ByVal strfldStockTakeGrade As String, _
        ByVal dtfldStockTakeBBD As Date, _
        ByVal lngfldStockTakeEAN As Int64, _
        ByVal decfldStockTakeProductPrice As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductType As String, _
        ByVal intfldStockTakeProductQtyCurrent As Nullable(Of Integer), _
        ByVal decfldStockTakeProductWeightCurrent As Nullable(Of Decimal), _
        ByVal strfldStockTakeProductSpecie As String, _
        ByVal dtfldStockTakeDate As Nullable(Of Date), _
        ByVal lngfldStockTakeSerial As Nullable(Of Int64), _
        ByVal lngfldStockTakeLocationID As Nullable(Of Int64))

        ' The caller supplies the key and runs the insert inside its own transaction. If
        ' fldStockTakeID is an identity column, IDENTITY_INSERT must be ON for [StockTake] in this
        ' session, which can be set on scConnection within the same transaction before the call.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeID], [fldStockTakeProductDescription], [fldStockTakeProductPackage], " & _
            "[fldStockTakeProductWeight], [fldStockTakeProductQty], [fldStockTakeProductCode], " & _
            "[fldStockTakeProductBarCode], [fldStockTakeGrade], [fldStockTakeBBD], " & _
            "[fldStockTakeEAN], [fldStockTakeProductPrice], [fldStockTakeProductType], " & _
            "[fldStockTakeProductQtyCurrent], [fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], " & _
            "[fldStockTakeDate], [fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeID, @fldStockTakeProductDescription, @fldStockTakeProductPackage, " & _
            "@fldStockTakeProductWeight, @fldStockTakeProductQty, @fldStockTakeProductCode, " & _
            "@fldStockTakeProductBarCode, @fldStockTakeGrade, @fldStockTakeBBD, " & _
            "@fldStockTakeEAN, @fldStockTakeProductPrice, @fldStockTakeProductType, " & _
            "@fldStockTakeProductQtyCurrent, @fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, " & _
            "@fldStockTakeDate, @fldStockTakeSerial, @fldStockTakeLocationID)"
        ' One command inside the caller's transaction. Nothing here commits or rolls back.
        Try
            ' The command is bound to stTransaction, which must be the transaction currently open
            ' on scConnection.
            Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection, stTransaction)
                ' A timeout cancels only this statement. The caller's transaction stays open.
                scmdCommand.CommandTimeout = 30
                ' Create parameters
                ' lngfldStockTakeID
                scmdCommand.Parameters.Add("@fldStockTakeID", SqlDbType.BigInt).Value = lngfldStockTakeID
                ' strfldStockTakeProductDescription
                scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = strfldStockTakeProductDescription
                ' strfldStockTakeProductPackage
                scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = strfldStockTakeProductPackage
                ' decfldStockTakeProductWeight
                scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = decfldStockTakeProductWeight
                ' intfldStockTakeProductQty
                scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = intfldStockTakeProductQty
                ' strfldStockTakeProductCode
                scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = strfldStockTakeProductCode
                ' strfldStockTakeProductBarCode
                scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = strfldStockTakeProductBarCode
                ' strfldStockTakeGrade
                scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = strfldStockTakeGrade
                ' dtfldStockTakeBBD
                scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = dtfldStockTakeBBD
                ' lngfldStockTakeEAN
                scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = lngfldStockTakeEAN
                ' decfldStockTakeProductPrice
                If decfldStockTakeProductPrice Is Nothing Then
                    ' The optional values use the same DBNull mapping as every other variant that
                    ' takes typed arguments.
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = decfldStockTakeProductPrice
                End If
                ' strfldStockTakeProductType
                If strfldStockTakeProductType Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = strfldStockTakeProductType
                End If
                ' intfldStockTakeProductQtyCurrent
                If intfldStockTakeProductQtyCurrent Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = intfldStockTakeProductQtyCurrent
                End If
                ' decfldStockTakeProductWeightCurrent
                If decfldStockTakeProductWeightCurrent Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = decfldStockTakeProductWeightCurrent
                End If
                ' strfldStockTakeProductSpecie
                If strfldStockTakeProductSpecie Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = strfldStockTakeProductSpecie
                End If
                ' dtfldStockTakeDate
                If dtfldStockTakeDate Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = dtfldStockTakeDate
                End If
                ' lngfldStockTakeSerial
                If lngfldStockTakeSerial Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = lngfldStockTakeSerial
                End If
                ' lngfldStockTakeLocationID
                If lngfldStockTakeLocationID Is Nothing Then
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = lngfldStockTakeLocationID
                End If

                ' A key collision fails here, and no row is added to the transaction's work.
                scmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort propagates without wrapping.
            Throw
        Catch ex As Exception
            ' The caller's transaction and connection are both left as they are after the wrap.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

    ''' --- InsertAutoKeys ------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using specific SqlConnection and SqlTransaction
    ''' objects and a DataRow object. All columns except the primary key ('StockTakeID') are
    ''' read from the DataRow object, the generated primary key is written back to the DataRow
    ''' object after the record is inserted.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments -----------------------------------------------------------------
    Friend Shared Sub InsertAutoKeys( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal drRow As DataRow)
        ' Reads the values from drRow, inserts them inside the caller's transaction and writes the
        ' generated key back into the row.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeProductDescription], [fldStockTakeProductPackage], [fldStockTakeProductWeight], " & _
            "[fldStockTakeProductQty], [fldStockTakeProductCode], [fldStockTakeProductBarCode], " & _
            "[fldStockTakeGrade], [fldStockTakeBBD], [fldStockTakeEAN], " & _
            "[fldStockTakeProductPrice], [fldStockTakeProductType], [fldStockTakeProductQtyCurrent], " & _
            "[fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], [fldStockTakeDate], " & _
            "[fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeProductDescription, @fldStockTakeProductPackage, @fldStockTakeProductWeight, " & _
            "@fldStockTakeProductQty, @fldStockTakeProductCode, @fldStockTakeProductBarCode, " & _
            "@fldStockTakeGrade, @fldStockTakeBBD, @fldStockTakeEAN, " & _
            "@fldStockTakeProductPrice, @fldStockTakeProductType, @fldStockTakeProductQtyCurrent, " & _
            "@fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, @fldStockTakeDate, " & _
            "@fldStockTakeSerial, @fldStockTakeLocationID)"
        ' One handler wraps column-read, execution and key write-back failures alike.
        Try
            ' The INSERT is enlisted in stTransaction, so the new row stays provisional until the
            ' caller commits.
            Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection, stTransaction)
                ' The INSERT and the identity query each have their own 30-second limit.
                scmdCommand.CommandTimeout = 30

                ' Create parameters
                ' strfldStockTakeProductDescription
                scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = drRow("fldStockTakeProductDescription")
                ' strfldStockTakeProductPackage
                scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = drRow("fldStockTakeProductPackage")
                ' decfldStockTakeProductWeight
                scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = drRow("fldStockTakeProductWeight")
                ' intfldStockTakeProductQty
                scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = drRow("fldStockTakeProductQty")
                ' strfldStockTakeProductCode
                scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductCode")
                ' strfldStockTakeProductBarCode
                scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductBarCode")
                ' strfldStockTakeGrade
                scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = drRow("fldStockTakeGrade")
                ' dtfldStockTakeBBD
                scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = drRow("fldStockTakeBBD")
                ' lngfldStockTakeEAN
                scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = drRow("fldStockTakeEAN")
                ' decfldStockTakeProductPrice
                scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = drRow("fldStockTakeProductPrice")
                ' strfldStockTakeProductType
                scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = drRow("fldStockTakeProductType")
                ' intfldStockTakeProductQtyCurrent
                scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = drRow("fldStockTakeProductQtyCurrent")
                ' decfldStockTakeProductWeightCurrent
                scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = drRow("fldStockTakeProductWeightCurrent")
                ' strfldStockTakeProductSpecie
                scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = drRow("fldStockTakeProductSpecie")
                ' dtfldStockTakeDate
                scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = drRow("fldStockTakeDate")
                ' lngfldStockTakeSerial
                scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = drRow("fldStockTakeSerial")
                ' lngfldStockTakeLocationID
                scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = drRow("fldStockTakeLocationID")

                ' DBNull fields of the row are stored as NULL inside the transaction.
                scmdCommand.ExecuteNonQuery()
            End Using

            ' Get autoincrement value 
            Using scmdID As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query runs within the same transaction on the same session, as both
                ' SqlClient and @@Identity require.
                scmdID.CommandTimeout = 30
                ' The key is written into drRow before the transaction ends. If the caller later
                ' rolls back, the database row is gone but drRow still holds this key and its
                ' changed RowState, so the caller must reset or discard the row itself.
                drRow("fldStockTakeID") = scmdID.ExecuteScalar()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, leaving the transaction open.
            Throw
        Catch ex As Exception
            ' drRow may already hold the new key if the failure came after the write-back. The
            ' caller's rollback does not undo that.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.InsertAutoKeys: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

    ''' --- InsertManualKeys ----------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to table "StockTake" using specific SqlConnection and 
    ''' SqlTransaction objects and a DataRow object. All columns including the primary key
    ''' ('StockTakeID') are read from the DataRow object, nothing is written back to the
    ''' DataRow object after the record is inserted.
    ''' </summary>
    ''' <remarks>Throws ApplicationException.</remarks>
    ''' --- End of Comments -----------------------------------------------------------------
    Friend Shared Sub InsertManualKeys( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal drRow As DataRow)
        ' Inserts the row with the key and all other values read from drRow, inside the caller's
        ' transaction. The row is not modified.
        Const _cstrSqlInsert As String = "INSERT INTO [StockTake] (" & _
            "[fldStockTakeID], [fldStockTakeProductDescription], [fldStockTakeProductPackage], " & _
            "[fldStockTakeProductWeight], [fldStockTakeProductQty], [fldStockTakeProductCode], " & _
            "[fldStockTakeProductBarCode], [fldStockTakeGrade], [fldStockTakeBBD], " & _
            "[fldStockTakeEAN], [fldStockTakeProductPrice], [fldStockTakeProductType], " & _
            "[fldStockTakeProductQtyCurrent], [fldStockTakeProductWeightCurrent], [fldStockTakeProductSpecie], " & _
            "[fldStockTakeDate], [fldStockTakeSerial], [fldStockTakeLocationID]) VALUES (" & _
            "@fldStockTakeID, @fldStockTakeProductDescription, @fldStockTakeProductPackage, " & _
            "@fldStockTakeProductWeight, @fldStockTakeProductQty, @fldStockTakeProductCode, " & _
            "@fldStockTakeProductBarCode, @fldStockTakeGrade, @fldStockTakeBBD, " & _
            "@fldStockTakeEAN, @fldStockTakeProductPrice, @fldStockTakeProductType, " & _
            "@fldStockTakeProductQtyCurrent, @fldStockTakeProductWeightCurrent, @fldStockTakeProductSpecie, " & _
            "@fldStockTakeDate, @fldStockTakeSerial, @fldStockTakeLocationID)"
        ' One statement in the caller's transaction; no commit or rollback happens here.
        Try
            ' The command is enlisted in stTransaction, which must belong to scConnection.
            Using scmdCommand As New SqlCommand(_cstrSqlInsert, scConnection, stTransaction)
                ' A timeout cancels this statement but leaves the transaction open for the caller.
                scmdCommand.CommandTimeout = 30

                ' Create parameters
                ' lngfldStockTakeID
                scmdCommand.Parameters.Add("@fldStockTakeID", SqlDbType.BigInt).Value = drRow("fldStockTakeID")
                ' strfldStockTakeProductDescription
                scmdCommand.Parameters.Add("@fldStockTakeProductDescription", SqlDbType.VarChar).Value = drRow("fldStockTakeProductDescription")
                ' strfldStockTakeProductPackage
                scmdCommand.Parameters.Add("@fldStockTakeProductPackage", SqlDbType.VarChar).Value = drRow("fldStockTakeProductPackage")
                ' decfldStockTakeProductWeight
                scmdCommand.Parameters.Add("@fldStockTakeProductWeight", SqlDbType.Money).Value = drRow("fldStockTakeProductWeight")
                ' intfldStockTakeProductQty
                scmdCommand.Parameters.Add("@fldStockTakeProductQty", SqlDbType.Int).Value = drRow("fldStockTakeProductQty")
                ' strfldStockTakeProductCode
                scmdCommand.Parameters.Add("@fldStockTakeProductCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductCode")
                ' strfldStockTakeProductBarCode
                scmdCommand.Parameters.Add("@fldStockTakeProductBarCode", SqlDbType.VarChar).Value = drRow("fldStockTakeProductBarCode")
                ' strfldStockTakeGrade
                scmdCommand.Parameters.Add("@fldStockTakeGrade", SqlDbType.VarChar).Value = drRow("fldStockTakeGrade")
                ' dtfldStockTakeBBD
                scmdCommand.Parameters.Add("@fldStockTakeBBD", SqlDbType.DateTime).Value = drRow("fldStockTakeBBD")
                ' lngfldStockTakeEAN
                scmdCommand.Parameters.Add("@fldStockTakeEAN", SqlDbType.BigInt).Value = drRow("fldStockTakeEAN")
                ' decfldStockTakeProductPrice
                scmdCommand.Parameters.Add("@fldStockTakeProductPrice", SqlDbType.Decimal).Value = drRow("fldStockTakeProductPrice")
                ' strfldStockTakeProductType
                scmdCommand.Parameters.Add("@fldStockTakeProductType", SqlDbType.VarChar).Value = drRow("fldStockTakeProductType")
                ' intfldStockTakeProductQtyCurrent
                scmdCommand.Parameters.Add("@fldStockTakeProductQtyCurrent", SqlDbType.Int).Value = drRow("fldStockTakeProductQtyCurrent")
                ' decfldStockTakeProductWeightCurrent
                scmdCommand.Parameters.Add("@fldStockTakeProductWeightCurrent", SqlDbType.Money).Value = drRow("fldStockTakeProductWeightCurrent")
                ' strfldStockTakeProductSpecie
                scmdCommand.Parameters.Add("@fldStockTakeProductSpecie", SqlDbType.VarChar).Value = drRow("fldStockTakeProductSpecie")
                ' dtfldStockTakeDate
                scmdCommand.Parameters.Add("@fldStockTakeDate", SqlDbType.DateTime).Value = drRow("fldStockTakeDate")
                ' lngfldStockTakeSerial
                scmdCommand.Parameters.Add("@fldStockTakeSerial", SqlDbType.BigInt).Value = drRow("fldStockTakeSerial")
                ' lngfldStockTakeLocationID
                scmdCommand.Parameters.Add("@fldStockTakeLocationID", SqlDbType.BigInt).Value = drRow("fldStockTakeLocationID")

                ' The row becomes permanent only when the caller commits. drRow keeps its values
                ' and RowState whatever the outcome.
                scmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort propagates without wrapping.
            Throw
        Catch ex As Exception
            ' After this exception the caller still owns stTransaction and must roll it back or
            ' commit it.
            Throw New ApplicationException( _
                "clsIXRORIOStockTake.Insert: Error inserting record to table ""StockTake"": " & ex.Message, ex)
        End Try
    End Sub

#End Region
End Class
