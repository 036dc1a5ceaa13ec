' Declares the sequential-layout structures and enums that mirror the Windows token-information
' types for reading elevation and integrity data from an access token. Member order and the
' implicit numbering must match the native definitions.
Imports System.Security.Principal
Imports System.Runtime.InteropServices
<StructLayout(LayoutKind.Sequential)> _
Friend Structure SID_AND_ATTRIBUTES
    Public Sid As IntPtr
    Public Attributes As Integer
End Structure

<StructLayout(LayoutKind.Sequential)> _
Friend Structure TOKEN_ELEVATION
    Public TokenIsElevated As Integer
End Structure

<StructLayout(LayoutKind.Sequential)> _
Friend Structure TOKEN_MANDATORY_LABEL
    Public Label As SID_AND_ATTRIBUTES
End Structure

''' <summary>
''' Values run 0 to 3 in order.
''' </summary>
Friend Enum SECURITY_IMPERSONATION_LEVEL
    SecurityAnonymous = 0
    SecurityIdentification = (SecurityAnonymous + 1)
    SecurityImpersonation = (SecurityIdentification + 1)
    SecurityDelegation = (SecurityImpersonation + 1)
End Enum

Friend Enum TOKEN_ELEVATION_TYPE
    ''' <summary>
    ''' The following members count up from 1, so Full is 2 and Limited is 3.
    ''' </summary>
    TokenElevationTypeDefault = 1
    TokenElevationTypeFull
    TokenElevationTypeLimited
End Enum

Friend Enum TOKEN_INFORMATION_CLASS
    ''' <summary>
    ''' Values count up from 1 in declaration order, so TokenElevationType is 18, TokenElevation 20
    ''' and TokenIntegrityLevel 25. Inserting or reordering a member shifts every later value.
    ''' </summary>
    TokenUser = 1
    TokenGroups
    TokenPrivileges
    TokenOwner
    TokenPrimaryGroup
    TokenDefaultDacl
    TokenSource
    TokenType
    TokenImpersonationLevel
    TokenStatistics
    TokenRestrictedSids
    TokenSessionId
    TokenGroupsAndPrivileges
    TokenSessionReference
    TokenSandBoxInert
    TokenAuditPolicy
    TokenOrigin
    TokenElevationType
    TokenLinkedToken
    TokenElevation
    TokenHasRestrictions
    TokenAccessInformation
    TokenVirtualizationAllowed
    TokenVirtualizationEnabled
    TokenIntegrityLevel
    TokenUIAccess
    TokenMandatoryPolicy
    TokenLogonSid
    MaxTokenInfoClass
End Enum
