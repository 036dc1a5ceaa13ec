' Stand-in for Ookii.Dialogs' VistaFolderBrowserDialog (the Windows Vista folder picker; the library is not
' served here): the members 003_pdas uses, handed on to Windows Forms' FolderBrowserDialog.
Imports System.Windows.Forms

Public Class VistaFolderBrowserDialog
    Public Property SelectedPath As String = ""

    Public Function ShowDialog() As DialogResult
        Using fbd As New FolderBrowserDialog
            fbd.SelectedPath = SelectedPath
            Dim dr As DialogResult = fbd.ShowDialog()
            If dr = DialogResult.OK Then SelectedPath = fbd.SelectedPath
            Return dr
        End Using
    End Function
End Class
