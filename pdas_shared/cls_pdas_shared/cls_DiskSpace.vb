Imports System.IO

Namespace cls_pdas_shared

    Public Class cls_DiskSpace

        ''' <summary>
        ''' Free bytes (for this user) on the drive that holds the folder: the drive whose root is
        ''' the longest start of the full path. l_free stays as passed when none is found.
        ''' </summary>
        Public Shared Sub _GetFreeBytes(ByVal s_path As String, ByRef l_free As Long)
            Dim c_sep As Char = Path.DirectorySeparatorChar
            Dim s_full As String = Path.GetFullPath(s_path).TrimEnd(c_sep) & c_sep
            Dim drv As DriveInfo = Nothing
            Dim i_best As Integer = 0
            For Each d As DriveInfo In DriveInfo.GetDrives()
                Dim s_root As String = d.RootDirectory.FullName.TrimEnd(c_sep) & c_sep
                If s_root.Length > i_best AndAlso s_full.StartsWith(s_root, StringComparison.OrdinalIgnoreCase) Then
                    drv = d
                    i_best = s_root.Length
                End If
            Next
            If drv IsNot Nothing Then l_free = drv.AvailableFreeSpace
        End Sub

    End Class

End Namespace
