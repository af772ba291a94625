' Declares the Win32 token types used to query a process token's elevation and integrity level
' through interop. The structures use sequential layout so that their fields line up with the
' native ones when marshalled, and the enums keep the numbering the native calls expect.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices

Namespace Sytaza.UAC.AutoElevacion

    ''' <summary>
    ''' Sid is a native pointer to the SID, not a managed object.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Friend Structure SID_AND_ATTRIBUTES
        Public Sid As IntPtr
        Public Attributes As UInteger
    End Structure

    ''' <summary>
    ''' Numbering starts at 1, matching the values the token query returns.
    ''' </summary>
    Friend Enum TOKEN_ELEVATION_TYPE
        TokenElevationTypeDefault = 1
        TokenElevationTypeFull = 2
        TokenElevationTypeLimited = 3
    End Enum

    Friend Enum SECURITY_IMPERSONATION_LEVEL
        SecurityAnonymous = 0
        SecurityIdentification = 1
        SecurityImpersonation = 2
        SecurityDelegation = 3
    End Enum

    <StructLayout(LayoutKind.Sequential)> _
    Friend Structure TOKEN_MANDATORY_LABEL
        Public Label As SID_AND_ATTRIBUTES
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Friend Structure TOKEN_ELEVATION
        ''' <summary>
        ''' The token query sets this to nonzero when the token is elevated and to zero when it is
        ''' not.
        ''' </summary>
        Public TokenIsElevated As Integer
    End Structure

    ''' <summary>
    ''' Only TokenUser is numbered; each later member counts up by one, so TokenElevationType is 18,
    ''' TokenElevation 20 and TokenIntegrityLevel 25, and members must not be reordered.
    ''' </summary>
    Friend Enum TOKEN_INFORMATION_CLASS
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

End Namespace
