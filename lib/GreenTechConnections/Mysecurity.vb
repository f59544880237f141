' Encrypts and decrypts strings with Triple DES, using a key and IV fixed in the module. Crypt and
' DeCrypt both go through one shared cTripleDES instance. Its string methods turn UTF-8 text into
' Base64 ciphertext and back, and its byte methods use the same Transform routine.
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Public Module MySecurity

    ''' <summary>
    ''' The 24-byte key and 8-byte IV match TripleDES's largest key size and its block size.
    ''' Changing either makes text encrypted earlier impossible to decrypt.
    ''' </summary>
    Private ReadOnly key() As Byte = { _
        &H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8, &H9, &HA, &HB, _
            &HC, &HD, &HE, &HF, &H10, &H11, &H12, &H13, &H14, &H15, &H16, _
            &H17, &H18}
    Private ReadOnly iv() As Byte = {&HD, &H46, &H6, &H5, &H36, &H2, &H1, &HD}
    ''' <summary>
    ''' Module fields initialize in declaration order, so key and iv are already set when this
    ''' instance is built.
    ''' </summary>
    Private des As New cTripleDES(MySecurity.key, MySecurity.iv)

    'Change these values to a unique value for you code


    Public Function Crypt(ByVal Text As String) As String
        Text = des.Encrypt(Text)
        Return Text
    End Function
    Public Function DeCrypt(ByVal Text As String) As String
        Text = des.Decrypt(Text)
        Return Text
    End Function

    Friend Class cTripleDES
        Private m_des As New TripleDESCryptoServiceProvider
        Private m_utf8 As New System.Text.UTF8Encoding
        Private m_key() As Byte
        Private m_iv() As Byte
        Sub New(ByVal key() As Byte, ByVal iv() As Byte)
            m_key = key
            m_iv = iv
        End Sub
        Public Function Encrypt(ByVal input() As Byte) As Byte()
            Return Transform(input, m_des.CreateEncryptor(m_key, m_iv))
        End Function
        Public Function Decrypt(ByVal input() As Byte) As Byte()
            Return Transform(input, m_des.CreateDecryptor(m_key, m_iv))
        End Function
        Public Function Encrypt(ByVal text As String) As String
            Dim input() As Byte = m_utf8.GetBytes(text)
            Dim output() As Byte = Transform(input, m_des.CreateEncryptor(m_key, m_iv))
            Return Convert.ToBase64String(output)
        End Function
        ''' <summary>
        ''' The input must be valid Base64 produced with the same key and IV; otherwise
        ''' FromBase64String or the final padding check throws.
        ''' </summary>
        Public Function Decrypt(ByVal text As String) As String
            Dim input() As Byte = Convert.FromBase64String(text)
            Dim output() As Byte = Transform(input, m_des.CreateDecryptor(m_key, m_iv))
            Return m_utf8.GetString(output)
        End Function
        ''' <summary>
        ''' Writing through the CryptoStream runs the transform, and FlushFinalBlock pads and emits
        ''' the last block, so 5 input bytes become 8 output bytes, or 12 Base64 characters. The
        ''' stream is then rewound and copied into an array sized to its length.
        ''' </summary>
        Private Function Transform(ByVal input() As Byte, ByVal CryptoTransform As ICryptoTransform) As Byte()
            Dim memStream As MemoryStream = New MemoryStream
            Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
            cryptStream.Write(input, 0, input.Length)
            cryptStream.FlushFinalBlock()
            memStream.Position = 0
            Dim result(CInt(memStream.Length - 1)) As Byte
            memStream.Read(result, 0, result.Length)
            memStream.Close()
            cryptStream.Close()
            Return result
        End Function
    End Class

End Module
