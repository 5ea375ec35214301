Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Trial or full version. The full version is set by frmRegistrationKey once a key is accepted.
''' </summary>
Public Class clsVersion
    Private Const ScriptLimit As Long = 20
    ' SHA-256 of the registration key, as hex.
    Private Const KeyHash As String = "4FCA15AC4DBA970BA44F77B7A69E037BAE33831A15009694FD4AC46F27E6F625"

    Private Sub New()
    End Sub

    Public Shared Function IsFullVersion() As Boolean
        Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DatabaseCompare", "Version", "") = "Full"
    End Function

    ''' <summary>
    ''' Scripts grabbed per database by the trial version.
    ''' </summary>
    Public Shared Function GetScriptLimit() As Long
        Return ScriptLimit
    End Function

    Public Shared Function GetVersion() As String
        Return "DatabaseCompare " & My.Application.Info.Version.ToString(2) & _
            IIf(IsFullVersion(), " - Full version", " - Trial version")
    End Function

    Public Shared Sub ShowLimitMessage()
        MessageBox.Show("The trial version grabs only " & ScriptLimit & " scripts per database, and that limit was reached." & _
            vbCrLf & "Buy the full version to grab every script.")
    End Sub

    Public Shared Function ValidarClave(ByVal clave As String) As Boolean
        Dim hash As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(UCase(Trim(clave))))
        Return BitConverter.ToString(hash).Replace("-", "") = KeyHash
    End Function

End Class
