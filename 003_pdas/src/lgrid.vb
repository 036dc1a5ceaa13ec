''' <summary>
''' Wraps the ListView lv so callers can fill rows, set columns, colours and images by index, and
''' re-raises lv's click, double-click, key and mouse events as its own events. Most methods catch
''' any exception and raise LGridError with its message instead of throwing, so callers must handle
''' that event to see failures. lg_SetColumnHeaders and lg_AttachImageList are not wrapped and can
''' throw.
''' </summary>
Public Class lgrid

    '---RAISEEVENT---
    Public Event LGridError(ByVal desc As String)
    Public Event DoubleClickX(ByVal s_ItemText As String)
    Public Event SelectionChanged()
    Public Event iKeyDown(ByVal Key As KeyEventArgs)
    Public Event iOnMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>
    ''' If reading the count fails, LGridError is raised and the function returns the default 0.
    ''' </summary>
    Function lg_rows_get() As Integer

        Try

            Return lv.Items.Count

        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Function

    Sub lg_rows_set(ByVal count As Integer)
        Try

            ' The bound is inclusive, so count = 2 adds three rows all titled "hello 1"; a
            ' negative count adds none.
            For i As Integer = 0 To count
                Me.lv.Items.Add("hello 1")
            Next

        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Sub

    Sub lg_rows_zero()

        Try


            With lv
                .Items.Clear()
            End With



        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Each extra string becomes the next subitem in order; with none given, the loop runs from 0
    ''' to -1 and the row has only its title.
    ''' </summary>
    Sub lg_row_add(ByVal item_title As String, ByVal i_img_id As Integer, ByVal ParamArray subitem_titles() As String)
        Try

            With lv
                Dim li As ListViewItem = .Items.Add(item_title, i_img_id)

                For i As Integer = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
                    li.SubItems.Add(subitem_titles(i))
                Next

            End With


        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Sub

    Sub lg_rows_deleteAllSelected()

        Dim li As ListViewItem

        Try

            With lv

                For Each li In .SelectedItems
                    .Items.Remove(li)
                Next

            End With

        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Returns the index of the first selected row. When nothing is selected, or on error, it
    ''' returns 0.
    ''' </summary>
    Function lg_GetFirstSelected() As Integer
        Dim li As ListViewItem

        Try

            With lv
                For Each li In .SelectedItems
                    Return .SelectedIndices(0)
                Next

            End With

        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)


        End Try
    End Function

    ''' <summary>
    ''' Returns the first selected item, or Nothing when there is no selection or reading it fails.
    ''' </summary>
    Function lg_GetSelected() As ListViewItem
        Dim li As ListViewItem

        Try
            With lv
                For Each li In .SelectedItems
                    Return li
                Next
            End With

            Return Nothing

        Catch ex As Exception
            RaiseEvent LGridError(ex.Message)

            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Задава заглавия на колоните и ширини в пиксели за лист гледка
    ''' </summary>
    ''' <param name="header_info">Заглавие,ширина,LMR от ляво на дясно</param>
    ''' <remarks></remarks>
    Sub lg_SetColumnHeaders(ByVal ParamArray header_info() As Object)

        ' Takes flat triples of title, pixel width and HorizontalAlignment; for example ("Name",
        ' 120, HorizontalAlignment.Left, "Size", 60, HorizontalAlignment.Right) gives two columns.
        ' A count that is not a multiple of three, or a wrong type, throws to the caller.
        With lv

            .Columns.Clear()

            For i As Integer = header_info.GetLowerBound(0) To header_info.GetUpperBound(0) Step 3
                .Columns.Add(DirectCast(header_info(i), String), DirectCast(header_info(i + 1), Integer), DirectCast(header_info(i + 2), HorizontalAlignment))
            Next

        End With
    End Sub

    ''' <summary>
    ''' An idx outside the row range is reported through LGridError rather than thrown.
    ''' </summary>
    Sub lg_ColorRowForeground(ByVal c As Color, ByVal idx As Integer)

        Try

            With lv
                .Items(idx).ForeColor = c
            End With

        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Sub

    Sub lg_ColorRowBackGround(ByVal c As Color, ByVal idx As Integer)

        Try

            With lv
                .Items(idx).BackColor = c
            End With

        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Sub

    Sub lg_AddPictureToItem(ByVal item_idx As Integer, ByVal image_idx As Integer)

        Try

            With lv
                .Items(item_idx).ImageIndex = image_idx
            End With

        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Sub

    Private il_Main As ImageList

    ''' <summary>
    ''' One list serves the small, state and large image slots, so image indexes in lg_row_add and
    ''' lg_AddPictureToItem refer to it.
    ''' </summary>
    Sub lg_AttachImageList(ByVal il As ImageList)
        il_Main = il

        With lv
            .SmallImageList = il_Main
            .StateImageList = il_Main
            .LargeImageList = il_Main
        End With
    End Sub

    ''' <summary>
    ''' SelectionChanged comes from Click, so a selection moved by keyboard does not raise it here.
    ''' </summary>
    Private Sub lv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv.Click
        Try

            With lv
                RaiseEvent SelectionChanged()
            End With


        Catch ex As Exception

            RaiseEvent LGridError(ex.Message)

        End Try
    End Sub

    Private Sub lv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.DoubleClick

        Try

            ' Sends the second column's text of the first selected row. No selection or a row
            ' without subitems ends in LGridError.
            RaiseEvent DoubleClickX(lg_GetSelected.SubItems(1).Text)

        Catch ex As Exception
            RaiseEvent LGridError(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Key and mouse events are forwarded unchanged and are not wrapped in Try.
    ''' </summary>
    Private Sub lv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv.KeyDown
        RaiseEvent iKeyDown(e)
    End Sub


    Private Sub lv_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseDown
        RaiseEvent iOnMouseDown(sender, e)
    End Sub

    Private Sub lv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged

    End Sub
End Class
