Namespace DrasaVo
Module Crypt

    'Encrypt text to a Base64 string
    Function EncryptHash(ByVal txtValue, ByVal hash)

        ' Any exception in the steps below is caught and turned into an empty string; a successful
        ' result is never empty, since padding always adds at least one block.
        Try
            Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(txtValue)

            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
                ' The passphrase is hashed with MD5 to 16 bytes, which TripleDES takes as a
                ' two-part key; DecrypttHash derives its key the same way.
                Dim key As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(hash))

                Using tripl As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
                    tripl.Key = key
                    tripl.Mode = System.Security.Cryptography.CipherMode.ECB
                    ' Mode and padding must match DecrypttHash, or decryption fails.
                    tripl.Padding = System.Security.Cryptography.PaddingMode.PKCS7

                    Dim transform As System.Security.Cryptography.ICryptoTransform = tripl.CreateEncryptor()

                    ' PKCS7 with 8-byte blocks pads up to the next multiple of 8: 5 bytes become
                    ' 8, and 8 bytes become 16.
                    Dim results As Byte() = transform.TransformFinalBlock(data, 0, data.Length)

                    Return Convert.ToBase64String(results, 0, results.Length)
                End Using

            End Using

        Catch ex As Exception
            Return ""
        End Try

    End Function

    'Decrypt a Base64 string to text
    Function DecrypttHash(ByVal txtValue, ByVal hash)

        Try
            ' Text that is not valid Base64 throws here and ends in the empty-string return.
            Dim data As Byte() = Convert.FromBase64String(txtValue)

            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
                Dim key As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(hash))

                Using tripl As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
                    tripl.Key = key
                    tripl.Mode = System.Security.Cryptography.CipherMode.ECB
                    tripl.Padding = System.Security.Cryptography.PaddingMode.PKCS7

                    Dim transform As System.Security.Cryptography.ICryptoTransform = tripl.CreateDecryptor()
                    ' A wrong passphrase usually leaves invalid padding, which throws here.
                    Dim results As Byte() = transform.TransformFinalBlock(data, 0, data.Length)

                    Return System.Text.Encoding.UTF8.GetString(results)
                End Using

            End Using

        Catch ex As Exception
            ' Callers cannot tell this failure from ciphertext that decrypts to empty text.
            Return ""
        End Try

    End Function

End Module
End Namespace
