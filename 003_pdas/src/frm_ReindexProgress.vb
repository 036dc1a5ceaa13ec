''' <summary>
''' Declares an empty class whose body defines no members or behaviour.
''' </summary>
Public Class frm_ReindexProgress
End Class
