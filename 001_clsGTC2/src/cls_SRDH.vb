' RootNamespace cls_GTC2 would otherwise prefix this namespace, and `Imports SE_Parser` asks for the
' global one.
Namespace Global.SE_Parser
    ''' <summary>
    ''' A search engine's result record, held by cls_Resource.cls_SRDH. No member of it is used by
    ''' this library; it is serializable so that cls_Resource and cls_Cluster2 are.
    ''' </summary>
    <Serializable()>
    Public Class cls_SRDH
    End Class
End Namespace
