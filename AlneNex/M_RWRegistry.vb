Option Compare Text
Imports System.Security.Cryptography
Imports System.Text
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Public Module M_RWRegistry
    ''' <summary>
    ''' Encrypts input as UTF-16 bytes with AES-256 in ECB mode and returns Base64; the key depends
    ''' only on pass, so equal input and pass always give the same output, and any exception yields
    ''' an empty string.
    ''' </summary>
    Public Function AES_EncryptUni(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged()
        Dim Hash_AES As New MD5CryptoServiceProvider()
        Dim hash(31) As Byte
        Dim temp As Byte()
        Dim encrypted As String = ""

        Try
            temp = Hash_AES.ComputeHash(System.Text.Encoding.Unicode.GetBytes(pass))
            ' The 16-byte MD5 digest fills key bytes 0 to 15, then its first 10 bytes are copied
            ' again to 15 to 24, overwriting byte 15; bytes 25 to 31 stay zero, completing the
            ' 32-byte key.
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 10)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim DESEncrypter As ICryptoTransform = AES.CreateEncryptor
            Dim Buffer As Byte() = System.Text.Encoding.Unicode.GetBytes(input)
            encrypted = System.Convert.ToBase64String(DESEncrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return encrypted
        Catch ex As System.Exception
        End Try
        Return encrypted
    End Function

    ''' <summary>
    ''' Reverses AES_EncryptUni with the same key derivation; a wrong pass, bad padding or
    ''' non-Base64 input throws inside the Try, so the result is an empty string, which
    ''' ReadZENLATORegistry takes as its cue to fall back.
    ''' </summary>
    Public Function AES_DecryptUni(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged()
        Dim Hash_AES As New MD5CryptoServiceProvider()
        Dim hash(31) As Byte
        Dim temp As Byte()
        Dim decrypted As String = ""

        Try
            temp = Hash_AES.ComputeHash(System.Text.Encoding.Unicode.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 10)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim DESDecrypter As ICryptoTransform = AES.CreateDecryptor
            Dim Buffer As Byte() = System.Convert.FromBase64String(input)
            decrypted = System.Text.Encoding.Unicode.GetString(DESDecrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))

            Return decrypted
        Catch ex As System.Exception
        End Try
        Return decrypted
    End Function
End Module
