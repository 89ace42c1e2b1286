' Helpers for cleaning strings and converting database values, where a Nothing or DBNull value
' becomes an empty string or zero instead of raising an error. Character filters work either by
' scanning characters one at a time or by a regular expression. Conversions from Object use
' runtime CType conversion after the null check.
Option Explicit On
Option Strict On

Imports System.Text.RegularExpressions

Friend Module mdlGeneralRoutines

    ''' <summary>
    ''' Builds the result by keeping only characters that CheckAlphaNumeric accepts, for example
    ''' "AB-12 c!" becomes "AB12c". A Nothing input fails on Length, so the message is shown and an
    ''' empty string is returned.
    ''' </summary>
    Public Function RemoveNonAlphaNumeric(ByVal strInput As String) As String
        Dim strAlphaNumeric As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim i As Integer

        Try
            For i = 0 To strInput.Length - 1
                If CheckAlphaNumeric(strInput.Chars(i)) Then
                    strAlphaNumeric.Append(strInput.Chars(i))
                End If
            Next

            Return strAlphaNumeric.ToString

        Catch EX As Exception
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
            Return String.Empty
        End Try
    End Function

    Public Function RemoveNonNumeric(ByVal strInput As String) As String
        If strInput IsNot Nothing Then
            ' The negated class keeps digits, minus signs and dots, so "$1,234.50" becomes
            ' "1234.50" and "-3.5kg" becomes "-3.5"; the result is not checked to be a valid
            ' number.
            Return Regex.Replace(strInput, "[^-.0-9]", "")
        Else
            Return String.Empty
        End If
    End Function

    Public Function RemoveStringApostrophe(ByVal objData As Object) As String
        If ((objData Is Nothing) OrElse (TypeOf (objData) Is DBNull)) Then
            Return String.Empty
        End If
        ' The object is converted to String at runtime and every single quote is stripped, so
        ' "O'Neil" becomes "ONeil".
        Return (CType(objData, String)).Replace("'", "")
    End Function

    Public Function RemoveStringComma(ByVal objData As Object) As String
        If objData IsNot Nothing Then
            ' This uses ToString instead of CType, so numbers are accepted too; for example
            ' "1,234" becomes "1234".
            Return (objData.ToString).Replace(",", "")
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Accepts only the ASCII codes for the digits 0 to 9 (48 to 57), A to Z (65 to 90) and a to z
    ''' (97 to 122). Accented letters and other symbols fall outside these ranges and are rejected.
    ''' </summary>
    Private Function CheckAlphaNumeric(ByVal chrChar As Char) As Boolean
        Dim n As Integer

        n = Asc(chrChar)

        If n >= 48 And n <= 57 Then Return True
        If n >= 65 And n <= 90 Then Return True
        If n >= 97 And n <= 122 Then Return True

        Return False
    End Function

    Public Function ConvertIntegerWithNull(ByVal objData As Object) As Integer
        If ((objData Is Nothing) OrElse (TypeOf (objData) Is DBNull)) Then
            Return 0
        End If
        ' Nothing and DBNull give 0, but a value that cannot be converted raises an
        ' InvalidCastException, which is not caught here; the same holds for the Long, String and
        ' Single variants below.
        Return CType(objData, Integer)
    End Function

    Public Function ConvertLongWithNull(ByVal objData As Object) As Long
        If ((objData Is Nothing) OrElse (TypeOf (objData) Is DBNull)) Then
            Return 0
        End If
        Return CType(objData, Long)
    End Function

    Public Function ConvertStringWithNull(ByVal objData As Object) As String
        If ((objData Is Nothing) OrElse (TypeOf (objData) Is DBNull)) Then
            Return String.Empty
        End If
        Return CType(objData, String)
    End Function

    Public Function ConvertSingleWithNull(ByVal objData As Object) As Single
        If ((objData Is Nothing) OrElse (TypeOf (objData) Is DBNull)) Then
            Return 0
        End If
        Return CType(objData, Single)
    End Function

End Module
