Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts the licence keys and values of the settings file with AES under a fixed key and IV, so
''' the same text always gives the same Base64 output and a key is found by encrypting its name. A
''' text under 16 bytes gives 24 characters ending in "==", which the settings file's readers drop.
''' SecuritySetting uses another key.
''' </summary>
Public Class Security
    Private m_aes As Aes = Aes.Create()

    Public Sub New()
        Me.New("TOP Update licence")
    End Sub

    Protected Sub New(ByVal strPassphrase As String)
        Dim bytHash() As Byte = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(strPassphrase))
        m_aes.Key = bytHash
        m_aes.IV = MD5.Create().ComputeHash(bytHash)
    End Sub

    Public Function Encrypt(ByVal strText As String) As String
        Dim bytPlain() As Byte = Encoding.UTF8.GetBytes(strText)
        Return Convert.ToBase64String(m_aes.CreateEncryptor().TransformFinalBlock(bytPlain, 0, bytPlain.Length))
    End Function

    ''' <summary>
    ''' An absent key reads as "", and decrypts to "".
    ''' </summary>
    Public Function Decrypt(ByVal strText As String) As String
        If strText = "" Then Return ""
        Dim bytCipher() As Byte = Convert.FromBase64String(strText)
        Return Encoding.UTF8.GetString(m_aes.CreateDecryptor().TransformFinalBlock(bytCipher, 0, bytCipher.Length))
    End Function
End Class
