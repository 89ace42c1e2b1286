' Looks up the numeric ID of a kill destination from its code, and returns 0 when no row matches.
Imports System.Data.SqlClient

Public Class clsSQLKillDestination
    Friend Shared Function GetID(ByVal cnn As SqlConnection, ByVal strDestrinationCode As String) As Int64
        Dim cmdGetId As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String
        Dim ID As Int64 = 0


        strSQL = "SELECT fldKillDestinationID FROM KillDestination WHERE (fldKillDestinationCode LIKE @fldKillDestinationCode)"
        cmdGetId = New SqlCommand(strSQL, cnn)

        With cmdGetId
            .Parameters.AddWithValue("@fldKillDestinationCode", strDestrinationCode).Value = strDestrinationCode
        End With

        dr = cmdGetId.ExecuteReader()
        ' Each row read overwrites ID, so with several matches the last one wins; LIKE treats any
        ' % or _ in the code as wildcards.
        While dr.Read
            ID = dr(0)
        End While
        dr.Close()
        Return ID

    End Function

End Class
