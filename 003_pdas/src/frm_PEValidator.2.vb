Option Explicit On
Imports System.Text
Imports DevComponents.DotNetBar
Imports cls_pdas_shared

Public Class frm_PEValidator

#Region "VARS"
    'ten formularz jest generyczny - czyli niezwiązany z żadnym konkretnym efektem końcowym metody.
    'można go stosować jako podgląd efektow prac koherentnego bloku kodu.

#End Region

#Region "INICJALIZACJA I WYSWIETLANIE OKIENKA"

    ''' <summary>
    ''' Owned by frm_CC, so it stays above that window and closes with it.
    ''' </summary>
    Public Sub _show()
        'show
        Me.Show(frm_CC)
    End Sub

#End Region

#Region "FUNC"

    Private Sub frm_PEValidator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LL()
    End Sub

    Public Sub LL()
        ' A failing lookup leaves the remaining captions with their bracketed designer text
        ' instead of breaking the form load.
        Try
            Me.Text = gts(338) '"[Text Extraction Test:]"
            lbl_TEQuestion.Text = gts(339) '"[Is the text extracted correctly? If yes, you may continue, if no - adjust the encoding or contact the support]"
            cb_Done.Text = gts(340) '"[&Close]"
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

#End Region

#Region "UI"

    Private Sub cb_Done_Click(sender As Object, e As EventArgs) Handles cb_Done.Click
        Me.Close()
    End Sub

#End Region

End Class
