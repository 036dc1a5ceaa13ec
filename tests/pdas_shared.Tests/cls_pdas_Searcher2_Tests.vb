Imports Xunit
Imports cls_pdas_shared

<Collection("db")>
Public Class cls_pdas_Searcher2_Tests
    Implements IDisposable

    Private ReadOnly st As IndexTestStore

    Public Sub New(f As DbFixture)
        st = New IndexTestStore(f)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        st.Dispose()
    End Sub

    ''' <summary>
    ''' s_error starts as "x", so the assertion proves the search resets it to "". b_found comes
    ''' back ByRef.
    ''' </summary>
    Private Function _search(d As cls_Document, i_min_shared_fps As Integer, ByRef b_found As Boolean) As cls_pdas_Searcher2.cls_pdas_Searcher2
        Dim sr As New cls_pdas_Searcher2.cls_pdas_Searcher2
        Dim s_error As String = "x"
        sr._search_document_sync(d, b_found, s_error, st.mysql, st.settings, i_min_shared_fps)
        Assert.Equal("", s_error)
        Return sr
    End Function

    <Fact>
    Public Sub Copied_and_quoted_passages_are_found_in_their_source()
        Dim src = st._index(IndexTestStore.s_lighthouse, "lighthouse.txt")
        Dim p1 As String = "Ships passing the northern reef relied on that steady beam to avoid the hidden rocks. Always lit. Never dark. In winter the storms rattled the iron railings and covered the windows with salt."
        Dim p2 As String = "His daughter kept a careful log of every vessel that sailed past the headland."
        ' p1 is copied without marks. p2 is wrapped in quotation marks (the doubled "" in VB), so
        ' it is treated as a quote.
        Dim s_text As String = "Our report begins with a short note about coastal history. " & p1 &
                               " As one witness put it, """ & p2 & """ Modern satellites have replaced most of these towers today."
        Dim d As New cls_Document With {.s_PlainText = s_text}
        Dim b_found As Boolean
        Dim sr = _search(d, 3, b_found)

        Assert.True(b_found)
        ' Single requires exactly one suspect entry for the source document.
        Dim sd = sr.cls_DSR.lst_SuspectedDocs.Single(Function(x) x.l_doc_id = src.i_indexed_id)
        ' Each section holds an offset and length in both the searched text (od) and the source
        ' (sd). Both must cut out p1 and then p2, in that order.
        Assert.Equal({p1, p2}, sd.lst_FPSections.Select(Function(p) s_text.Substring(p.i_od_Offset, p.i_od_Length)))
        Assert.Equal({p1, p2}, sd.lst_FPSections.Select(Function(p) IndexTestStore.s_lighthouse.Substring(p.i_sd_Offset, p.i_sd_Length)))
        With d.cls_dStats
            ' Only p1 counts as plagiarised, since the quoted p2 is referenced. If p1 were half
            ' the text, the value would be 50; Math.Round rounds a midpoint to even.
            Assert.Equal(CInt(Math.Round(p1.Length * 100.0 / s_text.Length)), .i_percent_Plagiarized)
            Assert.True(.i_percent_Referenced_total > 0 AndAlso .i_percent_Original > 0)
            ' The three shares always add up to 100.
            Assert.Equal(100, .i_percent_Plagiarized + .i_percent_Referenced_total + .i_percent_Original)
        End With

        ' A source must share at least as many fingerprints as the last argument asks.
        _search(New cls_Document With {.s_PlainText = s_text}, 1000, b_found)
        Assert.False(b_found)
    End Sub

    <Fact>
    Public Sub Unrelated_text_finds_nothing()
        st._index(IndexTestStore.s_lighthouse, "lighthouse.txt")
        Dim d As New cls_Document With {.s_PlainText = "Quantum chromodynamics describes how quarks bind through gluon exchange inside protons. Lattice simulations estimate hadron masses with growing precision."}
        ' b_found starts as True, so the assertion proves the search sets it to False.
        Dim b_found As Boolean = True
        Dim sr = _search(d, 3, b_found)
        Assert.False(b_found)
        Assert.Empty(sr.cls_DSR.lst_SuspectedDocs)
        ' With nothing matched, the whole text counts as original.
        Assert.Equal(100, d.cls_dStats.i_percent_Original)
    End Sub

End Class
