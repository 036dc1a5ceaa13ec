''' <summary>
''' Declares the public class frm_ReindexProgress with an empty body that adds no members or
''' behavior.
''' </summary>
Public Class frm_ReindexProgress



End Class
