' Reports which .NET Framework runtimes a machine has and which runtime is running. The first two
' helpers read System.Environment.Version from the running CLR, and on 2.0 checknetframework also
' reads the service-pack value from HKLM. NFCheck maps each Version member to a key under NET
' Framework Setup\NDP and tests its install flag. Two shared read-only fields call mscoree.dll
' once, when the type is first used, to capture the runtime directory and version string.
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Text
Imports Microsoft.Win32
Imports System.ComponentModel

Namespace Sytaza.Framework
Public Class cNetFramework
   Public _Is64Bit As Boolean
   Public _Is32Bit As Boolean
   ''' <summary>
   ''' NFCheck has branches for NF1 through NF4 only; any other value, including NF4_b, ends at its
   ''' final Return False.
   ''' </summary>
   Public Enum Version As Integer
      NF1 = 1
      NF2 = 2
      NF3 = 3
      NF3a = 4
      NF3b = 5
      NF3c = 6
      NF4 = 7
      NF4_b = 8
   End Enum
   Public Sub New()
   End Sub
   Public Shared Function checknetframework2() As String
      ' Keeps the first three characters, so a runtime version of 2.0.50727.x gives "2.0".
      Dim netversion As String = System.Environment.Version.ToString.Substring(0, 3)
      Return netversion
   End Function
   Public Shared Function checknetframework() As String
      Dim major, minor As Integer
      major = System.Environment.Version.Major
      Dim major_ As String = major.ToString
      minor = System.Environment.Version.Minor
      Dim minor_ As String = minor.ToString
      ' Builds the NDP subkey name, for example "v2.0.50727", so the registry lookup below targets
      ' exactly the running runtime.
      Dim fullversion As String = "v" + major_ + "." + minor_ + "." + System.Environment.Version.Build.ToString
      Try
         Dim key As Microsoft.Win32.RegistryKey
         If major_ = "2" And minor_ = "0" Then
            key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\" + fullversion, False)
            Dim SPVersion As String = key.GetValue("SP").ToString
            key.Close()
            ' Returns the service-pack number as text, such as "2". It returns an empty string
            ' when the value is "0" or the runtime is not 2.0.
            If SPVersion <> "0" Then
               Return SPVersion
            Else
               Return ""
            End If
         Else
            Return String.Empty
         End If
      Catch ex As Win32Exception
         Return ""
      End Try
   End Function
   Public Shared Function NFCheck(ByVal eVersion As Version) As Boolean
      Dim sp_Version As Double = 0.0
      Dim n_fKey As RegistryKey = Nothing

      Try
         ' NF4 tries the v4.0 key first. Its exceptions are swallowed so that the v4\Full key is
         ' still tried when the first key is missing or unreadable.
         If eVersion = Version.NF4 Then
            'Connection's are known to return NULL if the Key isnt present
            'Catch ArgumentException in case 'User' has no rights to access
            Try
               n_fKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v4.0")
               ' OpenSubKey returns Nothing for a missing key, and GetValue returns Nothing for a
               ' missing value. Either makes ToString throw NullReferenceException, which the
               ' surrounding catch turns into a negative result.
               If n_fKey.GetValue("Install").ToString = "1" Then
                  Return True
               End If
            Catch ex As ArgumentException
            Catch e As NullReferenceException
            End Try
            ' Closes the first key before the variable is reused, because the Finally block only
            ' closes the last key assigned.
            If n_fKey IsNot Nothing Then n_fKey.Close()
            Try
               n_fKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v4\Full")
               If n_fKey.GetValue("Install").ToString = "1" Then
                  Return True
               End If
            Catch ex As ArgumentException
               Return False
            Catch e As NullReferenceException
               Return False
            End Try
         End If
         If eVersion = Version.NF3c Then
            Try
               n_fKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v3.5")
               If n_fKey.GetValue("Install").ToString = "1" Then
                  Return True
               End If
            Catch ex As ArgumentException
               Return False
            Catch e As NullReferenceException
               Return False
            End Try
         End If
         If eVersion = Version.NF3 Then
            Try
               ' The 3.0 family records success as InstallSuccess under a Setup subkey rather than
               ' Install. NF3a and NF3b probe component subkeys beneath it.
               n_fKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v3.0\Setup")
               If n_fKey.GetValue("InstallSuccess").ToString = "1" Then
                  Return True
               End If
            Catch ex As ArgumentException
               Return False
            Catch e As NullReferenceException
               Return False
            End Try
         End If
         If eVersion = Version.NF3a Then
            Try
               n_fKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v3.0\Setup\Windows Communication Foundation")
               If n_fKey.GetValue("InstallSuccess").ToString = "1" Then
                  Return True
               End If
            Catch ex As ArgumentException
               Return False
            Catch e As NullReferenceException
               Return False
            End Try
         End If
         If eVersion = Version.NF3b Then
            Try
               n_fKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v3.0\Setup\Windows Workflow Foundation")
               If n_fKey.GetValue("InstallSuccess").ToString = "1" Then
                  Return True
               End If
            Catch ex As ArgumentException
               Return False
            Catch e As NullReferenceException
               Return False
            End Try
         End If
         If eVersion = Version.NF2 Then
            Try
               n_fKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v2.0.50727")
               If n_fKey.GetValue("Install").ToString = "1" Then
                  Return True
               End If
            Catch ex As ArgumentException
               Return False
            Catch e As NullReferenceException
               Return False
            End Try
         End If
         If eVersion = Version.NF1 Then
            Try
               n_fKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v1.1.4322")
               If n_fKey.GetValue("Install").ToString = "1" Then
                  Return True
               End If
            Catch ex As ArgumentException
               Return False
            Catch e As NullReferenceException
               Return False
            End Try
         End If
      Catch ex As System.Security.SecurityException
         ' A SecurityException from a denied registry read is reported as not installed instead of
         ' propagating.
         Return False
      Finally
         ' Runs after every Return, including Return True, so the opened key is released on all
         ' paths.
         If n_fKey IsNot Nothing Then
            n_fKey.Close()
         End If
      End Try
      ' Reached when the flag is present but not "1", or when eVersion has no branch.
      Return False
   End Function
   ''' <summary>
   ''' Both fields are computed once during type initialization, so any call into mscoree.dll
   ''' happens before the first shared member is used.
   ''' </summary>
   Public Shared ReadOnly dotNETPath As String = pNETPath()
   Public Shared ReadOnly dotNETVersion As String = pNETVersion()
   ''' <summary>
   ''' The native call writes the runtime directory into the buffer and the written length,
   ''' terminator included, into dwlength.
   ''' </summary>
   Private Declare Function GetCORSystemDirectory _
      Lib "mscoree.dll" (<MarshalAs(UnmanagedType.LPWStr)> ByVal pbuffer As StringBuilder, ByVal cchBuffer As Integer, ByRef dwlength As Integer) As Integer
   Private Declare Function GetCORVersion _
      Lib "mscoree.dll" (<MarshalAs(UnmanagedType.LPWStr)> ByVal pbuffer As StringBuilder, ByVal cchBuffer As Integer, ByRef dwlength As Integer) As Integer
   Private Shared Function pNETPath() As String
      Dim cb As Integer
      Dim sb As New StringBuilder(255)

      GetCORSystemDirectory(sb, sb.Capacity, cb)
      ' The length counts the trailing null, so cb - 1 characters are kept. With cb = 10, nine
      ' characters are returned.
      If cb > 0 Then Return sb.ToString.Substring(0, cb - 1)
      ' Fixed fallback path used when the native call reports no characters.
      Return "C:\WINDOWS\Microsoft.NET\Framework\v1.1.4322\"

   End Function
   Private Shared Function pNETVersion() As String
      Dim cb As Integer
      Dim sb As New StringBuilder(255)

      GetCORVersion(sb, sb.Capacity, cb)
      If cb > 0 Then Return sb.ToString.Substring(0, cb - 1)
      ' Returns "0" when the runtime version could not be read.
      Return "0"
   End Function
End Class
End Namespace
