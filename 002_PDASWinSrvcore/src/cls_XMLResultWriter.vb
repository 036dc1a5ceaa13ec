Public Class cls_XMLResultWriter

    Private s_xml_Header As String = "<document reference=""[suspicious_doc_reference]"">"
    Private s_xml_Tail As String = "</document>"
    Private s_fnp As String = ""

    Private s_xml_Item As String = "<feature name=+detected-plagiarism+ this_offset=+[this_offset]+ this_length=+[this_length]+ source_reference=+[source_reference]+ source_title=+[source_title]+ source_offset=+[source_offset]+ source_length=+[source_length]+/>".Replace("+", """")

    Public Sub SaveResultAsXML(ByVal oa_Found_PDs As List(Of cls_PlagDesc), ByVal cls_iCurDoc As cls_pdas_shared.cls_Document)

        If oa_Found_PDs Is Nothing Then
            Exit Sub
        End If

        SyncLock Me
            Dim s_text_all As String = ""
            Dim s_text_item As String = ""
            Dim s_xml_Header_ As String = ""
            Dim s_xml_Tail_ As String = ""
            Dim oa_ As List(Of cls_PlagDesc) = oa_Found_PDs


            Dim s_fnp As String = ""


            Dim s_fn As String = cls_iCurDoc.i_id_main_queue.ToString


            If gd.cls_PDAS_Settings.b_IsPostProcessing Then
                s_fnp = Replace(gd.cls_PDAS_Settings.s_fp_xml_results & "\" & s_fn, "bin", "xml")
                s_fn = s_fn.Replace("bin", "txt")
            Else
                s_fnp = gd.cls_PDAS_Settings.s_fp_xml_results & "\" & s_fn & ".xml"

            End If

            Dim i_QListCount As Integer = oa_.Count

            For Each pd As cls_PlagDesc In oa_Found_PDs

                If Not pd Is Nothing Then
                    s_text_item = s_xml_Item

                    s_text_item = Replace(s_text_item, "[this_offset]", pd.s_this_offset)
                    s_text_item = Replace(s_text_item, "[this_length]", pd.s_this_length)
                    s_text_item = Replace(s_text_item, "[source_reference]", pd.s_suspect_idx)
                    s_text_item = Replace(s_text_item, "[source_title]", pd.s_source_title)
                    s_text_item = Replace(s_text_item, "[source_offset]", pd.source_offset)
                    s_text_item = Replace(s_text_item, "[source_length]", pd.source_length)

                    s_text_all = s_text_all & vbCrLf & s_text_item
                End If
            Next

            s_xml_Header_ = Replace(s_xml_Header, "[suspicious_doc_reference]", s_fn)
            s_text_all = s_xml_Header_ & vbCrLf & s_text_all.Trim & vbCrLf & s_xml_Tail

            fs.stf(s_fnp, s_text_all, True, False, True)
            oa_ = Nothing
        End SyncLock

    End Sub

    Public Function FormExtendedNumber(ByVal s_Num As String) As String


        s_Num = "00000" & s_Num
        Return s_Num.Substring(s_Num.Length - 5 - 0, 5)
    End Function


End Class
