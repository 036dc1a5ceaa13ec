' Stand-in for the licence client's proxy configuration (cls_ProductRegistrator4.cls_ProxyConfig).
' 003 keeps one in its settings and loads it from an XML file, but reads none of its content, so it
' holds nothing; it only has to be XML-serialisable.
Public Class cls_ProxyConfig
End Class
