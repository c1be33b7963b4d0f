' Stand-in for the TCSecurity library (TCSecurity.TCSecurityHelper). Decrypt3DES is real TripleDES
' (CBC, PKCS7, base64 text) with a key and IV of this stand-in's own; the README shows how to
' encrypt a value for the saved configuration. Service codes are issued by the vendor alone, so
' CryptServiceCode never computes one.
Imports System.Security.Cryptography
Imports System.Text

Namespace TCSecurity

    Public Class TCSecurityHelper

        Private Shared ReadOnly Key() As Byte = Encoding.ASCII.GetBytes("TCArchive-StandIn-3DESky")
        Private Shared ReadOnly IV() As Byte = Encoding.ASCII.GetBytes("TCA-IV-8")

        Public Function Decrypt3DES(ByVal Text As String) As String
            Using Cipher As TripleDES = TripleDES.Create()
                Cipher.Mode = CipherMode.CBC
                Cipher.Padding = PaddingMode.PKCS7
                Dim Data() As Byte = Convert.FromBase64String(Text)
                Return Encoding.UTF8.GetString(Cipher.CreateDecryptor(Key, IV).TransformFinalBlock(Data, 0, Data.Length))
            End Using
        End Function

        ''' <summary>
        ''' This machine's service code: eight hex digits drawn from its name.
        ''' </summary>
        Public Function GetServiceCode() As String
            Using Hash As MD5 = MD5.Create()
                Return BitConverter.ToString(Hash.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName)), 0, 4).Replace("-", "")
            End Using
        End Function

        Public Function CryptServiceCode(ByVal ServiceCode As String) As String
            Throw New NotSupportedException("Service codes are issued by the vendor alone.")
        End Function
    End Class
End Namespace
