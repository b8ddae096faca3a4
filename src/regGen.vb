' On first installation, stores the current date under a LocalMachine registry key, Triple DES
' encrypted and Base64 encoded, and leaves an existing key untouched so reinstalling keeps the
' first date. Encrypt and EncryptTripleDES run the same stream pipeline and differ only in
' algorithm and key/IV arrays.
Imports System.Configuration.Install
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Management
Imports System
Imports System.Security.Cryptography
Imports System.IO

<RunInstallerAttribute(True)> _
Public Class regGen
    Inherits Installer

#Region " Initialisation Code "
    Private Shared KEY_64() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    Private Shared IV_64() As Byte = {&H37, &H67, &HF6, &H59, &H24, &HB2, &HA7, &H3}
    Private Shared KEY_192() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    Private Shared IV_192() As Byte = {&H37, &H67, &HF4, &H4F, &H24, &H63, &HA7, &H3, &H2A, &H5, &H44, &H53, &HB8, &H7, &HD1, &HBC, &HAF, &H17, &HC8, &H35, &HAD, &HA, &H79, &HDE}
#End Region
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Any exception, such as denied registry access, is caught and shown in a message box, so
    ''' Install returns normally instead of failing the installation.
    ''' </summary>
    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        Try
            MyBase.Install(stateSaver)
            Dim subKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\TBP\Expires")
            If subKey Is Nothing Then
                Dim RegCU As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\TBP\Expires")
                ' ToShortDateString follows the installing process's culture, so the stored text
                ' format depends on that machine's settings.
                Dim CompInfo As String = EncryptTripleDES(System.DateTime.Now.ToShortDateString)
                Dim CCU As Microsoft.Win32.RegistryKey
                CCU = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\TBP\Expires")
                CCU.SetValue("expiry", CompInfo)
            End If
        Catch Ex As Exception
            MsgBox("An Error has occurred during installation which may cause the programme to function incorrectly.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")

        End Try

    End Sub
    ''' <summary>
    ''' Empty input, which in VB includes Nothing, returns Nothing without encrypting.
    ''' </summary>
    Public Shared Function Encrypt(ByVal value As String) As String
        If value = "" Then
            Exit Function
        End If
        Dim cryptoProvider As New DESCryptoServiceProvider()
        Dim ms As New MemoryStream()
        Dim cs As New CryptoStream(ms, cryptoProvider.CreateEncryptor(KEY_64, IV_64), CryptoStreamMode.Write)
        Dim sw As New StreamWriter(cs)
        sw.Write(value)
        sw.Flush()
        ' FlushFinalBlock writes the padded last block, without which the output would be cut
        ' short.
        cs.FlushFinalBlock()
        ms.Flush()
        ' GetBuffer can return more bytes than were written, so only the first ms.Length bytes are
        ' encoded.
        Return Convert.ToBase64String(ms.GetBuffer(), 0, CInt(ms.Length))
    End Function
    ' Encrypt a string using Triple DES
    Public Shared Function EncryptTripleDES(ByVal value As String) As String
        If value = "" Then
            Exit Function
        End If
        Dim cryptoProvider As New TripleDESCryptoServiceProvider()
        Dim ms As New MemoryStream()
        Dim cs As New CryptoStream(ms, cryptoProvider.CreateEncryptor(KEY_192, IV_192), CryptoStreamMode.Write)
        Dim sw As New StreamWriter(cs)
        sw.Write(value)
        sw.Flush()
        cs.FlushFinalBlock()
        ms.Flush()
        Return Convert.ToBase64String(ms.GetBuffer(), 0, CInt(ms.Length))
    End Function
End Class
