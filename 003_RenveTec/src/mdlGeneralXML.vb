' Reads and writes DataSets as XML files; strXMLPath holds the folder of the running assembly, and
' strXMLConfigFileName names the configuration file. Loading returns Nothing when the file is
' missing or cannot be parsed, and errors in either direction are shown and swallowed.
Option Explicit On
Option Strict On

Imports System.Data.SqlServerCe
Imports System.Reflection
Imports System.IO
Imports System.Xml

Module mdlGeneralXML

    ''' <summary>
    ''' Takes the directory of the file behind the executing assembly's first module.
    ''' </summary>
    Public strXMLPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName)
    Public strXMLConfigFileName As String = "RenveTecConfig.xml"

    Public Function XMLFileToDataSet(ByVal XMLFilePath As String) As DataSet
        Dim dstData As DataSet = Nothing

        Try
            If File.Exists(XMLFilePath) Then
                Dim dstReturn As DataSet = New DataSet
                Using fsXMLFile As FileStream = New FileStream(XMLFilePath, FileMode.Open)
                Dim xmlReader As XmlTextReader = New XmlTextReader(fsXMLFile)
                ' Clearing the resolver stops the reader from fetching external DTDs or entities
                ' named in the file.
                xmlReader.XmlResolver = Nothing

                dstReturn.ReadXml(xmlReader)
                dstData = dstReturn
                xmlReader.Close()
                fsXMLFile.Close()
                End Using
            End If
        Catch EX As Exception
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        End Try
        Return dstData
    End Function

    Public Sub SaveXMLFile(ByVal dsDataSet As DataSet, ByVal SaveFile As String)
        Try
            If dsDataSet Is Nothing Then Return
            ' Opening with OpenOrCreate and closing at once creates the file if it is absent,
            ' before WriteXml writes the DataSet to that path.
            Dim fsXMLFile As FileStream = New FileStream(SaveFile, FileMode.OpenOrCreate)
            fsXMLFile.Close()

            dsDataSet.WriteXml(SaveFile)
        Catch EX As Exception
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        End Try
    End Sub

End Module
