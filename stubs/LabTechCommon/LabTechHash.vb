' Stand-in for the agent's own LabTechCommon library, which can't be had here: only the members that frmMain calls.
' The digest is MD5 (16 bytes, a TripleDES key); Decrypt reads Base64 TripleDES with that key of `key`, zero IV.
Imports System.Security.Cryptography
Imports System.Text

Public Class LabTechHash
    Private digest As Byte()

    Public Sub ComputeHash(data As Byte())
        Using md5Hash As MD5 = MD5.Create()
            digest = md5Hash.ComputeHash(data)
        End Using
    End Sub

    Public Function GetDigestBytes() As Byte()
        Return digest
    End Function

    Public Shared Function Decrypt(value As String, x As String, key As String) As String
        Dim hash As New LabTechHash
        hash.ComputeHash(Encoding.ASCII.GetBytes(key))
        Dim inputData As Byte() = Convert.FromBase64String(value)
        Using triDes As TripleDES = TripleDES.Create()
            triDes.Key = hash.GetDigestBytes()
            triDes.IV = New Byte(7) {}
            Return Encoding.UTF8.GetString(triDes.CreateDecryptor().TransformFinalBlock(inputData, 0, inputData.Length))
        End Using
    End Function
End Class
