' Swaps each form-feed in the passed string for a space, writing back through ByRef.
Imports System.Windows
Public Module gtc_helper

#Region "ITEMS FOR RE-WRITING!"
    Public Sub _preprocess_nonUnicode(ByRef t As String)
        Dim tSB As New Text.StringBuilder
        tSB.Append(t)
        tSB.Replace(vbFormFeed, " ")
        t = tSB.ToString
    End Sub

#End Region
End Module
