' Stand-in for the WMI client classes of System.Management (ManagementScope, ObjectQuery,
' ManagementObjectSearcher ...), which Mono does not implement (they throw NotImplementedException).
' Only the members 003_pdas' mod_WinVersion calls, and only the one query it asks:
' "SELECT AddressWidth FROM Win32_Processor", answered from Environment.Is64BitOperatingSystem.
Imports System.Collections.ObjectModel

Public Class ConnectionOptions
    Public Username As String
    Public Password As String
    Public Authority As String
End Class

Public Class ManagementScope
    Public ReadOnly Path As String

    Public Sub New(ByVal s_path As String, ByVal options As ConnectionOptions)
        Path = s_path
    End Sub

    ''' <summary>Only the local machine is there to connect to.</summary>
    Public Sub Connect()
    End Sub
End Class

Public Class ObjectQuery
    Public ReadOnly QueryString As String

    Public Sub New(ByVal s_query As String)
        QueryString = s_query
    End Sub
End Class

Public Class ManagementObject
    Private ReadOnly dic_props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Friend Sub New(ByVal s_name As String, ByVal value As Object)
        dic_props(s_name) = value
    End Sub

    Default Public ReadOnly Property Item(ByVal s_name As String) As Object
        Get
            Return dic_props(s_name)
        End Get
    End Property
End Class

Public Class ManagementObjectCollection
    Inherits Collection(Of ManagementObject)
End Class

Public Class ManagementObjectSearcher
    Private ReadOnly s_query As String

    Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
        s_query = query.QueryString
    End Sub

    ''' <summary>One processor whose AddressWidth (16-bit, as WMI gives it) is the running OS's width.</summary>
    Public Function [Get]() As ManagementObjectCollection
        If Not s_query.Trim.Equals("SELECT AddressWidth FROM Win32_Processor", StringComparison.OrdinalIgnoreCase) Then
            Throw New NotSupportedException("WMI stand-in: only ""SELECT AddressWidth FROM Win32_Processor"" is answered")
        End If
        Dim col As New ManagementObjectCollection
        col.Add(New ManagementObject("AddressWidth", CUShort(If(Environment.Is64BitOperatingSystem, 64, 32))))
        Return col
    End Function
End Class
