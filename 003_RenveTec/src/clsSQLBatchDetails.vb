' Writes rows into the SQL Server table BatchDetails through four shared insert routines that run
' on an open connection supplied by the caller. Two routines take each column as a separate
' argument and two read the same columns from a DataRow. Within each pair, one leaves
' fldBatchDetailsID for the database to assign and the other supplies it. The auto-key routines
' follow the insert with SELECT @@Identity on the same connection, so both commands must run there
' back to back. Each routine wraps any failure in an ApplicationException that keeps the original
' as its inner exception.
Option Strict On
Imports System.Data.SqlClient


''' <summary>
''' Holds no state; every member is Shared and works only on the connection and values passed in, so
''' callers control connection lifetime and any transaction.
''' </summary>
Public Class clsSQLBatchDetails

#Region " Insert Statements "

  ''' <summary>
  ''' Inserts one row from separate arguments, lets the database assign fldBatchDetailsID, and
  ''' returns that new key. The three Nullable and String arguments are the only columns that can be
  ''' written as NULL; the nine others always carry a value.
  ''' </summary>
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
          ByVal dtfldBatchDetailsDate As DateTime, _
          ByVal lngfldKillNumber As Long, _
          ByVal lngfldSizeID As Long, _
          ByVal decfldBatchDetailsWeight As Decimal, _
          ByVal lngfldBatchID As Long, _
          ByVal decfldBatchDetailsPrice As Decimal, _
          ByVal decfldBatchDetailsKillFee As Decimal, _
          ByVal decfldBatchDetailsBoningFee As Decimal, _
          ByVal decfldBatchDetailsHideRabate As Decimal, _
          ByVal decfldBatchDetailsOffalCharge As Nullable(Of Decimal), _
          ByVal strBatchDetailsStatus As String, _
          ByVal decBatchDetailsHotWgt As Nullable(Of Decimal) _
          ) As Long

        Dim strInsert As String
        ' Holds the key read back after the insert; it is declared Long, so a key beyond the Long
        ' range would fail the conversion below.
        Dim intResult As Long

    Try
            ' fldBatchDetailsID is left out of both lists, so the table must generate it (for
            ' example as an identity column) or give it a default. The column list and the VALUES
            ' list must stay in the same order, twelve entries each.
            strInsert = "INSERT INTO [BatchDetails] " & _
                "(" & _
                    "[fldBatchDetailsDate], " & _
                    "[fldKillNumber], " & _
                    "[fldSizeID], " & _
                    "[fldBatchDetailsWeight], " & _
                    "[fldBatchID], " & _
                    "[fldBatchDetailsPrice], " & _
                    "[fldBatchDetailsKillFee], " & _
                    "[fldBatchDetailsBoningFee], " & _
                    "[fldBatchDetailsHideRabate], " & _
                    "[fldBatchDetailsOffalCharge], " & _
                    "[BatchDetailsStatus], " & _
                    "[BatchDetailsHotWgt]" & _
                ") " & _
            "VALUES " & _
                "(" & _
                    "@fldBatchDetailsDate, " & _
                    "@fldKillNumber, " & _
                    "@fldSizeID, " & _
                    "@fldBatchDetailsWeight, " & _
                    "@fldBatchID, " & _
                    "@fldBatchDetailsPrice, " & _
                    "@fldBatchDetailsKillFee, " & _
                    "@fldBatchDetailsBoningFee, " & _
                    "@fldBatchDetailsHideRabate, " & _
                    "@fldBatchDetailsOffalCharge, " & _
                    "@BatchDetailsStatus, " & _
                    "@BatchDetailsHotWgt" & _
                ")"

      ' The Using block disposes only the command. The connection is neither opened nor closed
      ' here, so it must already be open when this routine is called.
      Using cmdInsert As New SqlCommand(strInsert, scConnection)

                ' Gives up after 30 seconds; a timeout surfaces as a SqlException and is wrapped
                ' by the Catch below.
                cmdInsert.CommandTimeout = 30

      ' Each parameter is typed explicitly rather than inferred from the value. Every name must
      ' match a placeholder in strInsert, or SQL Server reports an undeclared variable.
      cmdInsert.Parameters.Add("@fldBatchDetailsDate", SqlDbType.DateTime).Value = dtfldBatchDetailsDate
      cmdInsert.Parameters.Add("@fldKillNumber", SqlDbType.BigInt).Value = lngfldKillNumber
      cmdInsert.Parameters.Add("@fldSizeID", SqlDbType.BigInt).Value = lngfldSizeID
      ' Weight is sent as Money, which keeps four decimal places, unlike the Decimal parameters
      ' that follow.
      cmdInsert.Parameters.Add("@fldBatchDetailsWeight", SqlDbType.Money).Value = decfldBatchDetailsWeight
      cmdInsert.Parameters.Add("@fldBatchID", SqlDbType.BigInt).Value = lngfldBatchID
      cmdInsert.Parameters.Add("@fldBatchDetailsPrice", SqlDbType.Decimal).Value = decfldBatchDetailsPrice
      cmdInsert.Parameters.Add("@fldBatchDetailsKillFee", SqlDbType.Decimal).Value = decfldBatchDetailsKillFee
      cmdInsert.Parameters.Add("@fldBatchDetailsBoningFee", SqlDbType.Decimal).Value = decfldBatchDetailsBoningFee
      cmdInsert.Parameters.Add("@fldBatchDetailsHideRabate", SqlDbType.Decimal).Value = decfldBatchDetailsHideRabate

      ' A Nullable with no value is sent as DBNull.Value. Assigning Nothing to Value would leave
      ' the parameter unsupplied and make the command fail, so this branch is what actually writes
      ' SQL NULL.
      If decfldBatchDetailsOffalCharge Is Nothing Then
        cmdInsert.Parameters.Add("@fldBatchDetailsOffalCharge", SqlDbType.Decimal).Value = System.DBNull.Value
      Else
        cmdInsert.Parameters.Add("@fldBatchDetailsOffalCharge", SqlDbType.Decimal).Value = decfldBatchDetailsOffalCharge
      End If

      ' Only Nothing becomes NULL. Any other string, however short, is stored as given, and the
      ' NVarChar parameter takes its length from the value.
      If strBatchDetailsStatus Is Nothing Then
        cmdInsert.Parameters.Add("@BatchDetailsStatus", SqlDbType.NVarChar).Value = System.DBNull.Value
      Else
        cmdInsert.Parameters.Add("@BatchDetailsStatus", SqlDbType.NVarChar).Value = strBatchDetailsStatus
      End If

      If decBatchDetailsHotWgt Is Nothing Then
        cmdInsert.Parameters.Add("@BatchDetailsHotWgt", SqlDbType.Decimal).Value = System.DBNull.Value
      Else
        cmdInsert.Parameters.Add("@BatchDetailsHotWgt", SqlDbType.Decimal).Value = decBatchDetailsHotWgt
      End If

      ' The returned row count is ignored; a failed insert is detected only through the exception
      ' it raises.
      cmdInsert.ExecuteNonQuery()
            End Using

            ' @@Identity returns the last identity value generated in this connection's session,
            ' in any scope. The value therefore belongs to the row above only when no other
            ' identity is generated between the two commands, including one from a trigger.
            Using cmdSelect As New SqlCommand("SELECT @@Identity", scConnection)

                cmdSelect.CommandTimeout = 30

                ' ExecuteScalar returns the identity as a boxed Decimal, and CType narrows it to
                ' Long. If no identity was generated the result is DBNull, the cast throws
                ' InvalidCastException, and the Catch below wraps it.
                intResult = CType(cmdSelect.ExecuteScalar, Long)
            End Using
        Catch ex As Exception
      ' Every failure, including a timeout, a constraint violation or a bad cast, is rethrown with
      ' the table name in the message and the original kept as InnerException.
      Throw New ApplicationException("clsIXRORIOBatchDetails.Insert: Error inserting record to table ""BatchDetails"": " & ex.Message, ex)
    End Try

    ' Reached only when both commands succeeded, so the key returned is the one read back from
    ' @@Identity.
    Return intResult
  End Function

    ''' <summary>
    ''' Overload that inserts the caller's own fldBatchDetailsID and returns nothing. If that column
    ''' is an identity column, SQL Server accepts the explicit value only while IDENTITY_INSERT is
    ''' on for BatchDetails in this session. A duplicate key fails with a SqlException, which is
    ''' wrapped below.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
            ByVal lngfldBatchDetailsID As Long, _
            ByVal dtfldBatchDetailsDate As DateTime, _
            ByVal lngfldKillNumber As Long, _
            ByVal lngfldSizeID As Long, _
            ByVal decfldBatchDetailsWeight As Decimal, _
            ByVal lngfldBatchID As Long, _
            ByVal decfldBatchDetailsPrice As Decimal, _
            ByVal decfldBatchDetailsKillFee As Decimal, _
            ByVal decfldBatchDetailsBoningFee As Decimal, _
            ByVal decfldBatchDetailsHideRabate As Decimal, _
            ByVal decfldBatchDetailsOffalCharge As Nullable(Of Decimal), _
            ByVal strBatchDetailsStatus As String, _
            ByVal decBatchDetailsHotWgt As Nullable(Of Decimal) _
          )

        Dim strInsert As String

        Try
            ' Same statement as the auto-key overload, except that fldBatchDetailsID comes first
            ' in both lists, giving thirteen columns.
            strInsert = "INSERT INTO [BatchDetails] " & _
                "(" & _
                    "[fldBatchDetailsID], " & _
                    "[fldBatchDetailsDate], " & _
                    "[fldKillNumber], " & _
                    "[fldSizeID], " & _
                    "[fldBatchDetailsWeight], " & _
                    "[fldBatchID], " & _
                    "[fldBatchDetailsPrice], " & _
                    "[fldBatchDetailsKillFee], " & _
                    "[fldBatchDetailsBoningFee], " & _
                    "[fldBatchDetailsHideRabate], " & _
                    "[fldBatchDetailsOffalCharge], " & _
                    "[BatchDetailsStatus], " & _
                    "[BatchDetailsHotWgt]" & _
                ") " & _
            "VALUES " & _
                "(" & _
                    "@fldBatchDetailsID, " & _
                    "@fldBatchDetailsDate, " & _
                    "@fldKillNumber, " & _
                    "@fldSizeID, " & _
                    "@fldBatchDetailsWeight, " & _
                    "@fldBatchID, " & _
                    "@fldBatchDetailsPrice, " & _
                    "@fldBatchDetailsKillFee, " & _
                    "@fldBatchDetailsBoningFee, " & _
                    "@fldBatchDetailsHideRabate, " & _
                    "@fldBatchDetailsOffalCharge, " & _
                    "@BatchDetailsStatus, " & _
                    "@BatchDetailsHotWgt" & _
                ")"

            Using cmdInsert As New SqlCommand(strInsert, scConnection)

                cmdInsert.CommandTimeout = 30

                ' The key is bound as BigInt, matching how the other ID and kill-number columns
                ' are sent.
                cmdInsert.Parameters.Add("@fldBatchDetailsID", SqlDbType.BigInt).Value = lngfldBatchDetailsID
                cmdInsert.Parameters.Add("@fldBatchDetailsDate", SqlDbType.DateTime).Value = dtfldBatchDetailsDate
                cmdInsert.Parameters.Add("@fldKillNumber", SqlDbType.BigInt).Value = lngfldKillNumber
                cmdInsert.Parameters.Add("@fldSizeID", SqlDbType.BigInt).Value = lngfldSizeID
                cmdInsert.Parameters.Add("@fldBatchDetailsWeight", SqlDbType.Money).Value = decfldBatchDetailsWeight
                cmdInsert.Parameters.Add("@fldBatchID", SqlDbType.BigInt).Value = lngfldBatchID
                cmdInsert.Parameters.Add("@fldBatchDetailsPrice", SqlDbType.Decimal).Value = decfldBatchDetailsPrice
                cmdInsert.Parameters.Add("@fldBatchDetailsKillFee", SqlDbType.Decimal).Value = decfldBatchDetailsKillFee
                cmdInsert.Parameters.Add("@fldBatchDetailsBoningFee", SqlDbType.Decimal).Value = decfldBatchDetailsBoningFee
                cmdInsert.Parameters.Add("@fldBatchDetailsHideRabate", SqlDbType.Decimal).Value = decfldBatchDetailsHideRabate

                ' The null handling is the same as in the auto-key overload. The three nullable
                ' inputs must each pass through a branch, because Nothing is never given to Value
                ' directly.
                If decfldBatchDetailsOffalCharge Is Nothing Then
                    cmdInsert.Parameters.Add("@fldBatchDetailsOffalCharge", SqlDbType.Decimal).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@fldBatchDetailsOffalCharge", SqlDbType.Decimal).Value = decfldBatchDetailsOffalCharge
                End If

                If strBatchDetailsStatus Is Nothing Then
                    cmdInsert.Parameters.Add("@BatchDetailsStatus", SqlDbType.NVarChar).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@BatchDetailsStatus", SqlDbType.NVarChar).Value = strBatchDetailsStatus
                End If

                If decBatchDetailsHotWgt Is Nothing Then
                    cmdInsert.Parameters.Add("@BatchDetailsHotWgt", SqlDbType.Decimal).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@BatchDetailsHotWgt", SqlDbType.Decimal).Value = decBatchDetailsHotWgt
                End If
                ' No identity is read back, since the caller already knows the key it passed in.
                cmdInsert.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsIXRORIOBatchDetails.Insert: Error inserting record to table ""BatchDetails"": " & ex.Message, ex)
        End Try

    End Sub

  ''' <summary>
  ''' DataRow form of the auto-key insert. The row must contain every named column, or the indexer
  ''' throws ArgumentException before anything reaches the database. The generated key is written
  ''' back into the row's fldBatchDetailsID column instead of being returned.
  ''' </summary>
  Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, _
          ByVal drRow As DataRow _
          )

        Dim strInsert As String

    Try
            ' fldBatchDetailsID is read by neither the statement nor the parameters; the row
            ' supplies it only as a target for the key read back below.
            strInsert = "INSERT INTO [BatchDetails] " & _
                "(" & _
                    "[fldBatchDetailsDate], " & _
                    "[fldKillNumber], " & _
                    "[fldSizeID], " & _
                    "[fldBatchDetailsWeight], " & _
                    "[fldBatchID], " & _
                    "[fldBatchDetailsPrice], " & _
                    "[fldBatchDetailsKillFee], " & _
                    "[fldBatchDetailsBoningFee], " & _
                    "[fldBatchDetailsHideRabate], " & _
                    "[fldBatchDetailsOffalCharge], " & _
                    "[BatchDetailsStatus], " & _
                    "[BatchDetailsHotWgt]" & _
                ") " & _
            "VALUES " & _
                "(" & _
                    "@fldBatchDetailsDate, " & _
                    "@fldKillNumber, " & _
                    "@fldSizeID, " & _
                    "@fldBatchDetailsWeight, " & _
                    "@fldBatchID, " & _
                    "@fldBatchDetailsPrice, " & _
                    "@fldBatchDetailsKillFee, " & _
                    "@fldBatchDetailsBoningFee, " & _
                    "@fldBatchDetailsHideRabate, " & _
                    "@fldBatchDetailsOffalCharge, " & _
                    "@BatchDetailsStatus, " & _
                    "@BatchDetailsHotWgt" & _
                ")"

      Using cmd As New SqlCommand(strInsert, scConnection)

        cmd.CommandTimeout = 30

        ' Row values are passed through as they are, with no Nothing check. A DataRow reports a
        ' null field as DBNull.Value, so null fields reach SQL Server as NULL without the branches
        ' the argument-based overloads need.
        cmd.Parameters.Add("@fldBatchDetailsDate", SqlDbType.DateTime).Value = drRow("fldBatchDetailsDate")
        cmd.Parameters.Add("@fldKillNumber", SqlDbType.BigInt).Value = drRow("fldKillNumber")
        cmd.Parameters.Add("@fldSizeID", SqlDbType.BigInt).Value = drRow("fldSizeID")
        cmd.Parameters.Add("@fldBatchDetailsWeight", SqlDbType.Money).Value = drRow("fldBatchDetailsWeight")
        cmd.Parameters.Add("@fldBatchID", SqlDbType.BigInt).Value = drRow("fldBatchID")
        cmd.Parameters.Add("@fldBatchDetailsPrice", SqlDbType.Decimal).Value = drRow("fldBatchDetailsPrice")
        cmd.Parameters.Add("@fldBatchDetailsKillFee", SqlDbType.Decimal).Value = drRow("fldBatchDetailsKillFee")
        cmd.Parameters.Add("@fldBatchDetailsBoningFee", SqlDbType.Decimal).Value = drRow("fldBatchDetailsBoningFee")
        cmd.Parameters.Add("@fldBatchDetailsHideRabate", SqlDbType.Decimal).Value = drRow("fldBatchDetailsHideRabate")
        ' Unlike the argument-based overloads, any column here may be sent as NULL if the row
        ' holds DBNull; the table's own NOT NULL rules then decide whether the insert succeeds.
        cmd.Parameters.Add("@fldBatchDetailsOffalCharge", SqlDbType.Decimal).Value = drRow("fldBatchDetailsOffalCharge")
        cmd.Parameters.Add("@BatchDetailsStatus", SqlDbType.NVarChar).Value = drRow("BatchDetailsStatus")
        cmd.Parameters.Add("@BatchDetailsHotWgt", SqlDbType.Decimal).Value = drRow("BatchDetailsHotWgt")

        cmd.ExecuteNonQuery()
      End Using

      ' This runs as a second command on the same connection right after the insert, and the
      ' @@Identity rule described for the function overload applies here as well.
      Using cmd As New SqlCommand("SELECT @@Identity", scConnection)

        cmd.CommandTimeout = 30

        ' The raw scalar, a boxed Decimal, is stored in the row, and the DataRow converts it to
        ' the column's type. If @@Identity is NULL, DBNull is stored instead, which fails when the
        ' column does not allow nulls.
        drRow("fldBatchDetailsID") = cmd.ExecuteScalar
      End Using
    Catch ex As Exception
      ' The message names InsertAutoKeys so that a failure can be traced to this routine.
      Throw New ApplicationException("clsIXRORIOBatchDetails.InsertAutoKeys: Error inserting record to table ""BatchDetails"": " & ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' DataRow form of the explicit-key insert. fldBatchDetailsID is read from the row, so it must
  ''' already hold the intended key, and nothing is written back to the row.
  ''' </summary>
  Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
          ByVal drRow As DataRow _
          )

        Dim strInsert As String

    Try
            strInsert = "INSERT INTO [BatchDetails] " & _
                "(" & _
                    "[fldBatchDetailsID], " & _
                    "[fldBatchDetailsDate], " & _
                    "[fldKillNumber], " & _
                    "[fldSizeID], " & _
                    "[fldBatchDetailsWeight], " & _
                    "[fldBatchID], " & _
                    "[fldBatchDetailsPrice], " & _
                    "[fldBatchDetailsKillFee], " & _
                    "[fldBatchDetailsBoningFee], " & _
                    "[fldBatchDetailsHideRabate], " & _
                    "[fldBatchDetailsOffalCharge], " & _
                    "[BatchDetailsStatus], " & _
                    "[BatchDetailsHotWgt]" & _
                ") " & _
            "VALUES " & _
                "(" & _
                    "@fldBatchDetailsID, " & _
                    "@fldBatchDetailsDate, " & _
                    "@fldKillNumber, " & _
                    "@fldSizeID, " & _
                    "@fldBatchDetailsWeight, " & _
                    "@fldBatchID, " & _
                    "@fldBatchDetailsPrice, " & _
                    "@fldBatchDetailsKillFee, " & _
                    "@fldBatchDetailsBoningFee, " & _
                    "@fldBatchDetailsHideRabate, " & _
                    "@fldBatchDetailsOffalCharge, " & _
                    "@BatchDetailsStatus, " & _
                    "@BatchDetailsHotWgt" & _
                ")"

      Using cmd As New SqlCommand(strInsert, scConnection)

        cmd.CommandTimeout = 30

        ' The key comes straight from the row, so a DBNull key is sent as NULL and is rejected if
        ' the column does not allow nulls.
        cmd.Parameters.Add("@fldBatchDetailsID", SqlDbType.BigInt).Value = drRow("fldBatchDetailsID")
        cmd.Parameters.Add("@fldBatchDetailsDate", SqlDbType.DateTime).Value = drRow("fldBatchDetailsDate")
        cmd.Parameters.Add("@fldKillNumber", SqlDbType.BigInt).Value = drRow("fldKillNumber")
        cmd.Parameters.Add("@fldSizeID", SqlDbType.BigInt).Value = drRow("fldSizeID")
        cmd.Parameters.Add("@fldBatchDetailsWeight", SqlDbType.Money).Value = drRow("fldBatchDetailsWeight")
        cmd.Parameters.Add("@fldBatchID", SqlDbType.BigInt).Value = drRow("fldBatchID")
        cmd.Parameters.Add("@fldBatchDetailsPrice", SqlDbType.Decimal).Value = drRow("fldBatchDetailsPrice")
        cmd.Parameters.Add("@fldBatchDetailsKillFee", SqlDbType.Decimal).Value = drRow("fldBatchDetailsKillFee")
        cmd.Parameters.Add("@fldBatchDetailsBoningFee", SqlDbType.Decimal).Value = drRow("fldBatchDetailsBoningFee")
        cmd.Parameters.Add("@fldBatchDetailsHideRabate", SqlDbType.Decimal).Value = drRow("fldBatchDetailsHideRabate")
        cmd.Parameters.Add("@fldBatchDetailsOffalCharge", SqlDbType.Decimal).Value = drRow("fldBatchDetailsOffalCharge")
        cmd.Parameters.Add("@BatchDetailsStatus", SqlDbType.NVarChar).Value = drRow("BatchDetailsStatus")
        cmd.Parameters.Add("@BatchDetailsHotWgt", SqlDbType.Decimal).Value = drRow("BatchDetailsHotWgt")

        ' Nothing follows the insert; the row is left exactly as the caller passed it.
        cmd.ExecuteNonQuery()
      End Using
        Catch ex As Exception
            Throw New ApplicationException("clsIXRORIOBatchDetails.Insert: Error inserting record to table ""BatchDetails"": " & ex.Message, ex)
    End Try

  End Sub

#End Region

End Class
