''' <summary>
''' Plain data holders: a document's author and course, and a serializable status message with queue
''' size, capacities and subscription type.
''' </summary>
Public Class cls_DocumentMetaInfo
    Public s_Author As String = ""
    Public s_Course As String = ""

End Class

<Serializable()>
Public Class cls_pdas_status_message_holder
    Public l_QueueSize As Integer = 0
    Public l_MaxCapacity As Integer = 0
    Public l_CurrentCapacity As Integer = 0
    Public pen_SubscriptionType As gd_registration.e_pdas_ProductType
End Class
