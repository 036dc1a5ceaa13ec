' Gives the system temp folder path with its trailing backslash removed. This lets callers append
' "\name" themselves. Any failure returns an empty string.
Imports Microsoft.VisualBasic.FileIO

Module mod_GetTempPath
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Public Function GetTemp() As String
        Try
            Dim sReturnValue As String

            sReturnValue = IO.Path.GetTempPath()

            If sReturnValue.EndsWith("\") = True Then

                ' For example, "C:\Temp\" becomes "C:\Temp".
                sReturnValue = sReturnValue.Substring(0, sReturnValue.Length - 1)
            End If

            Return sReturnValue
        Catch ex As Exception
            Return ""
        End Try
    End Function


End Module
