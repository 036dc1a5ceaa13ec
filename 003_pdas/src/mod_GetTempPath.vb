''' <summary>
''' Returns the system temporary folder with any trailing backslash removed, so "...\Temp\" becomes
''' "...\Temp" and callers can append "\" plus a name. Any exception yields an empty string.
''' </summary>
Module mod_GetTempPath
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Public Function GetTemp() As String
        Try

            Dim sFolder As String
            sFolder = System.IO.Path.GetTempPath()
            If sFolder.EndsWith("\") Then
                sFolder = sFolder.Substring(0, sFolder.Length - 1)
            End If

            Return sFolder

        Catch ex As Exception
            Return ""
        End Try

    End Function
End Module
