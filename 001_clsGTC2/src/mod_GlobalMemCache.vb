''' <summary>
''' Holds one process-wide dictionary mapping integer keys to cls_Text_ex objects.
''' </summary>
Friend Module mod_GlobalMemCache


    Public dic_GVC As New Dictionary(Of Integer, cls_Text_ex)


End Module
