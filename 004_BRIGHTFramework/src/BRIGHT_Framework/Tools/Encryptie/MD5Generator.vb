' Hashes a string with MD5 and returns the 16-byte digest as 32 lowercase hex characters.
Imports System.Text
Imports System.Security.Cryptography


Namespace BRIGHT_Framework.Tools.Encryptie
  Public Class MD5Generator

#Region "mGetMD5"
    Public Shared Function mGetMD5(ByVal iValue As String) As String

      Dim hashData As Byte()
      Dim md5Hasher As MD5
      Dim md5Build As New StringBuilder

      md5Hasher = MD5.Create()
      ' ASCII encoding turns each non-ASCII character into '?', so strings that differ only in
      ' such characters hash alike.
      hashData = md5Hasher.ComputeHash(Encoding.ASCII.GetBytes(iValue))

      Dim b As Byte
      For Each b In hashData
        md5Build.Append(b.ToString("x2"))
      Next

      Return md5Build.ToString()

    End Function
#End Region

  End Class
End Namespace
