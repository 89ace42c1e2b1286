' This module part loads downloaded reference data into local SQL Server CE tables, checks whether
' the local data needed to run is present, derives a product code for the current pallet, switches
' the barcode laser on or off for the configured scanner type, appends text to an error log file,
' and shows the screen size. The three insert routines read the first table of a DataSet row by
' row and pass each row's values to SQLCEExecuteParameterizedStatement, which binds them to @p0,
' @p1 and so on in argument order. Because of this, the order of the column list, the placeholders
' and the arguments must all match. The routines read shared module fields such as
' strConnectionStringCE, strScannerType, strDisableScanner and strErrorTextFile. Most routines
' catch every exception and show its message in a message box instead of passing it on, so callers
' get no sign that a call failed.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Web
Imports System.Web.Services.Protocols
Imports System.Runtime.InteropServices

Partial Module mdlIXRORIOWinCETerminal

    ''' <summary>
    ''' Each member names one configuration setting. Its underlying value is its position, counting
    ''' from 0, so inserting a member changes the values of every member after it.
    ''' </summary>
    Enum XMLConfigurationFields
        SQLCEDatabase
        ConnectionStringCE
        SQLCEAgentURL
        IXRORIOWebServicesURL
        ErrorTextFile
        SQLSAPWD
        SQLDB
        SQLSRV
        DisableScanner
        TerminalNo
        DeliveryFastMode
        FullCarcassMode
        CarcassDeliveryTrueWeight
        ScannerType
        DeviceMode
        ScreenFactor
    End Enum

    ''' <summary>
    ''' Inserts one MSABoningData row for each row of the first table, and opens a separate
    ''' connection for each row. There is no transaction, so an exception partway through keeps the
    ''' rows already inserted and skips the rest.
    ''' </summary>
    Sub InsertMSABoningDataToTable(ByVal ds As DataSet)
        Dim strSQL As String
        Dim intLoop As Integer

        Try
            strSQL = ""
            intLoop = 0

            ' If the DataSet has no tables, Tables(0) throws. The Catch below then shows the
            ' message and nothing is inserted.
            If ds.Tables(0).Rows.Count > 0 Then
                For intLoop = 0 To ds.Tables(0).Rows.Count - 1
                    strSQL = "INSERT INTO MSABoningData " & _
                            "(fldMSABoningGroupID, " & _
                            "fldMSAMuscleCode, " & _
                            "fldMSAMuscleHangType, " & _
                            "fldMSABoningDataMuscleGRL, " & _
                            "fldMSABoningDataMuscleRST, " & _
                            "fldMSABoningDataMuscleSFR, " & _
                            "fldMSABoningDataMuscleTSL, " & _
                            "fldMSABoningDataMuscleSC, " & _
                            "fldMSABoningDataMuscleCN) " & _
                            "VALUES(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)"
                    SQLCEExecuteParameterizedStatement(strSQL, _
                            ds.Tables(0).Rows(intLoop).Item("fldMSABoningGroupID"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleCode").ToString(), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleHangType").ToString(), _
                            IIf(IsDBNull(ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleGRL")), 0, ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleGRL")), _
                            IIf(IsDBNull(ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleRST")), 0, ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleRST")), _
                            IIf(IsDBNull(ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleSFR")), 0, ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleSFR")), _
                            IIf(IsDBNull(ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleTSL")), 0, ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleTSL")), _
                            IIf(IsDBNull(ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleSC")), 0, ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleSC")), _
                            IIf(IsDBNull(ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleCN")), 0, ds.Tables(0).Rows(intLoop).Item("fldMSABoningDataMuscleCN")))
                Next intLoop
            End If
        Catch ex As Exception
            ' The exception is swallowed after it is shown, so the caller cannot tell that the
            ' load stopped early.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each row of the first table into MSAMUSCLE, using the same per-row pattern and error
    ''' handling as the boning-data load.
    ''' </summary>
    Sub InsertMSAMUSCLEToTable(ByVal ds As DataSet)
        Dim strSQL As String
        Dim intLoop As Integer

        Try
            strSQL = ""
            intLoop = 0

            If ds.Tables(0).Rows.Count > 0 Then
                For intLoop = 0 To ds.Tables(0).Rows.Count - 1
                    strSQL = "INSERT INTO MSAMUSCLE " & _
                            "(fldMSAMuscleCode, " & _
                            "fldMSAMuscleHAMNo, " & _
                            "fldMSAMuscleATH, " & _
                            "fldMSAMuscleTCH, " & _
                            "fldMSAMuscleTSH, " & _
                            "fldMSAMuscleTLH, " & _
                            "fldMSAMuscleTXH, " & _
                            "fldMSAMuscleATA, " & _
                            "fldMSAMuscleTCA, " & _
                            "fldMSAMuscleTSA, " & _
                            "fldMSAMuscleTLA, " & _
                            "fldMSAMuscleTXA, " & _
                            "fldMSAMuscleEPBI, " & _
                            "fldMSAMuscleUOSS, " & _
                            "fldMSAMuscleUMB, " & _
                            "fldMSAMuscleSEX, " & _
                            "fldMSAMuscleMFV, " & _
                            "fldMSAMuscleHGPC, " & _
                            "fldMSAMuscleBaseGRL, " & _
                            "fldMSAMuscleBaseRST, " & _
                            "fldMSAMuscleBaseSFR, " & _
                            "fldMSAMuscleBaseTSL, " & _
                            "fldMSAMuscleBaseSCT, " & _
                            "fldMSAMuscleBaseCRN, " & _
                            "fldMSAMuscleIndex) " & _
                            "VALUES(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, " & _
                            "@p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19, " & _
                            "@p20, @p21, @p22, @p23, @p24)"
                    ' The 25 arguments bind to @p0 through @p24 in column-list order. Only the
                    ' muscle code is converted to text. Unlike the boning-data insert, DBNull
                    ' values are not replaced here, so they reach the parameters as they are.
                    SQLCEExecuteParameterizedStatement(strSQL, _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleCode").ToString(), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleHAMNo"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleATH"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleTCH"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleTSH"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleTLH"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleTXH"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleATA"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleTCA"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleTSA"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleTLA"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleTXA"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleEPBI"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleUOSS"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleUMB"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleSEX"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleMFV"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleHGPC"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleBaseGRL"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleBaseRST"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleBaseSFR"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleBaseTSL"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleBaseSCT"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleBaseCRN"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAMuscleIndex"))
                Next intLoop
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each row of the first table into the two-column MSAUOSS table, using the same per-row
    ''' pattern as the other loads.
    ''' </summary>
    Sub InsertMSAUOSSToTable(ByVal ds As DataSet)
        Dim strSQL As String
        Dim intLoop As Integer

        Try
            strSQL = ""
            intLoop = 0

            If ds.Tables(0).Rows.Count > 0 Then
                For intLoop = 0 To ds.Tables(0).Rows.Count - 1
                    strSQL = "INSERT INTO MSAUOSS " & _
                            "(fldMSAUOSS, " & _
                            "fldMSAOSSC) " & _
                            "VALUES(@p0, @p1)"
                    SQLCEExecuteParameterizedStatement(strSQL, _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAUOSS"), _
                            ds.Tables(0).Rows(intLoop).Item("fldMSAOSSC"))
                Next intLoop
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one statement on a new connection that the Using block closes even when execution
    ''' fails. An exception is not caught here, so it reaches the caller's Catch.
    ''' </summary>
    Private Sub SQLCEExecuteParameterizedStatement(ByVal strSQL As String, ByVal ParamArray objValues() As Object)
        Using cnCE As New SqlCeConnection(strConnectionStringCE)
            cnCE.Open()
            Using cmdCE As New SqlCeCommand(strSQL, cnCE)
                For intIndex As Integer = 0 To objValues.Length - 1
                    ' Each value is named by its position, so argument k becomes @pk. For example,
                    ' passing two values creates @p0 and @p1. A placeholder with no matching
                    ' argument gets no parameter.
                    cmdCE.Parameters.AddWithValue("@p" & intIndex.ToString(), objValues(intIndex))
                Next intIndex
                cmdCE.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns True only when the Products, Operator and ProductType tables all exist and both
    ''' Products and Operator contain at least one row. ProductType is queried, but its row count
    ''' does not affect the result.
    ''' </summary>
    Function CheckLocalDataAvailable() As Boolean
        Dim strSQL As String
        Dim dsTemp As DataSet
        Dim dsOperator As DataSet
        Dim dsProductType As DataSet

        Try
            ' Set first so that a missing table or an exception leaves the function returning
            ' False.
            CheckLocalDataAvailable = False

            ' And does not short-circuit, so all three existence checks run even when an earlier
            ' one fails.
            If SQLCECheckTableExists("Products", strConnectionStringCE) And _
                    SQLCECheckTableExists("Operator", strConnectionStringCE) And _
                    SQLCECheckTableExists("ProductType", strConnectionStringCE) Then

                dsTemp = SQLCEReturnDataSet("Select * From Products")
                dsOperator = SQLCEReturnDataSet("Select * From Operator")
                dsProductType = SQLCEReturnDataSet("Select * From ProductType")

                If (dsTemp.Tables(0).Rows.Count > 0 And _
                    dsOperator.Tables(0).Rows.Count > 0) Then
                    CheckLocalDataAvailable = True
                End If
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Function

    Function GetPalletProductCode() As String
        Dim strSQL As String
        Dim dsPallet As DataSet

        Try
            GetPalletProductCode = ""
            ' GROUP BY yields one row per distinct barcode; a single row means a single product.
            strSQL = "SELECT fldProductEANBarcode FROM Pallet GROUP BY fldProductEANBarcode"
            dsPallet = SQLCEReturnDataSet(strSQL)

            If dsPallet.Tables(0).Rows.Count = 1 Then
                GetPalletProductCode = GetProductCodeByEANBarcode(CLng(dsPallet.Tables(0).Rows(0).Item(0)))
            ElseIf dsPallet.Tables(0).Rows.Count > 1 Then
                ' More than one distinct barcode gives this fixed code; an empty Pallet table
                ' returns an empty string.
                GetPalletProductCode = "PALLET-MIX"
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Only the DATALOGIC scanner type does anything, and only when strDisableScanner is not
    ''' exactly "TRUE". CIPHERLAB and any other scanner type leave the laser as it is.
    ''' </summary>
    Sub EnableLaser()
        Try
            Select Case strScannerType
                Case "DATALOGIC"
                    If strDisableScanner <> "TRUE" Then
                        Scanner.scanEnable()
                    End If

                Case "CIPHERLAB"

            End Select
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors EnableLaser. For DATALOGIC it checks isScanEnabled first, so calling this when the
    ''' laser is already off does nothing.
    ''' </summary>
    Sub DisableLaser()
        Try
            Select Case strScannerType
                Case "DATALOGIC"
                    If strDisableScanner <> "TRUE" Then
                        If Scanner.isScanEnabled() = True Then
                            Scanner.scanDisable()
                        End If
                    End If

                Case "CIPHERLAB"

            End Select
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the text to the error file. It creates the file on the first call and appends on
    ''' later calls.
    ''' </summary>
    Sub WriteToTextFile(ByVal strExportData As String)
        Dim objFileStream As StreamWriter = Nothing

        Try
            If Not File.Exists(strErrorTextFile) Then
                'create a file to write to.
                objFileStream = File.CreateText(strErrorTextFile)
            Else
                ' Two line breaks go before each later entry to separate it from the previous one.
                ' The first entry in a new file has none.
                strExportData = vbNewLine & vbNewLine & strExportData
                objFileStream = File.AppendText(strErrorTextFile)
            End If

            'write a line of text to the file 
            objFileStream.Write(strExportData)
            ' Flush pushes the buffered text to the file before the Finally block closes the
            ' stream.
            objFileStream.Flush()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' The stream can still be Nothing if creating or opening the file threw, so Close is
            ' called only when a stream was assigned.
            If Not objFileStream Is Nothing Then
                objFileStream.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows the primary screen's width and height in pixels in a message box. It returns nothing,
    ''' and because it has no Try block, an exception here goes to the caller.
    ''' </summary>
    Sub GetScreenSize()
        Dim intW, intH As Integer

        intW = Screen.PrimaryScreen.Bounds.Width
        intH = Screen.PrimaryScreen.Bounds.Height

        MsgBox("Width: " & intW & vbCrLf & "Height: " & intH)
    End Sub
End Module
