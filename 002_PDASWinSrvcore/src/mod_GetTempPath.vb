Imports System.IO

Module mod_GetTempPath

    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Long, ByVal lpBuffer As String) As Long

    ''' <summary>
    ''' Returns Path.GetTempPath with one trailing backslash removed, so "C:\Temp\" becomes
    ''' "C:\Temp".
    ''' </summary>
    Public Function GetTemp() As String
        Try
            '-----------------
            Dim s_TempPath As String = IO.Path.GetTempPath
            '-----------------
            If s_TempPath.EndsWith("\") Then s_TempPath = s_TempPath.Substring(0, s_TempPath.Length - 1)

            GetTemp = s_TempPath

        Catch
            ' Any exception gives an empty string instead of propagating, so callers can only
            ' detect failure by checking for "".
            GetTemp = ""
            Exit Function
        End Try
    End Function

End Module
