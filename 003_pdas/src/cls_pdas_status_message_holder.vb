''' <summary>
''' Serializable snapshot of queue size, capacity figures and subscription type.
''' </summary>
<Serializable()> Public Class cls_pdas_status_message_holder
    Public l_QueueSize As Integer = 0
    Public l_MaxCapacity As Integer = 0
    Public l_CurrentCapacity As Integer = 0
    Public pen_SubscriptionType As gd_registration.e_pdas_ProductType
End Class
