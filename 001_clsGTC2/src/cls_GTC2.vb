''' <summary>
''' The engine that cls_GlobalSpace.cls_GTC2_ptr points back to. No member of it is used by this
''' library, so it holds none; it is serializable because cls_GlobalSpace is.
''' </summary>
<Serializable()>
Public Class cls_GTC2
End Class
