Imports System.Security.Cryptography

' NorvivexSecurityManager.clsHSA (missing from the first commit): the salted password hash that [User].Password
' holds, written from its callers (027's clsUsers). The stored text is Base64 of hash and salt together.
Public Class clsHSA
    ''' <summary>
    ''' Hashes sPlain with the named algorithm (SHA256...) and the salt, or a new random salt when salt is Nothing.
    ''' </summary>
    Public Shared Function ComputeHash(ByVal sPlain As String, ByVal sAlgorithm As String, ByVal salt As Byte()) As String
        If salt Is Nothing Then
            salt = New Byte(7) {}
            Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                rng.GetBytes(salt)
            End Using
        End If
        Dim plain As Byte() = Text.Encoding.UTF8.GetBytes(If(sPlain, ""))
        Dim salted As Byte() = New Byte(plain.Length + salt.Length - 1) {}
        plain.CopyTo(salted, 0)
        salt.CopyTo(salted, plain.Length)
        Dim hash As Byte()
        Using alg As HashAlgorithm = HashAlgorithm.Create(sAlgorithm)
            hash = alg.ComputeHash(salted)
        End Using
        Dim stored As Byte() = New Byte(hash.Length + salt.Length - 1) {}
        hash.CopyTo(stored, 0)
        salt.CopyTo(stored, hash.Length)
        Return Convert.ToBase64String(stored)
    End Function

    ''' <summary>
    ''' True when sPlain hashes, with the salt kept in sHash, to sHash.
    ''' </summary>
    Public Shared Function VerifyHash(ByVal sPlain As String, ByVal sAlgorithm As String, ByVal sHash As String) As Boolean
        Try
            Dim stored As Byte() = Convert.FromBase64String(sHash)
            Dim iHashSize As Integer
            Using alg As HashAlgorithm = HashAlgorithm.Create(sAlgorithm)
                iHashSize = alg.HashSize \ 8
            End Using
            If stored.Length <= iHashSize Then Return False
            Dim salt As Byte() = New Byte(stored.Length - iHashSize - 1) {}
            Array.Copy(stored, iHashSize, salt, 0, salt.Length)
            Return ComputeHash(sPlain, sAlgorithm, salt) = sHash
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
