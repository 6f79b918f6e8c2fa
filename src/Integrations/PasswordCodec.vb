Namespace Integrations

    ''' <summary>
    ''' Keys are kept in the settings as Base64 of the text protected by DPAPI for the current user.
    ''' </summary>
    Friend Module PasswordCodec

        ''' <summary>
        ''' Base64 → DPAPI (current user) → text. An empty value stays empty.
        ''' </summary>
        Friend Function Decode(encoded As String) As String
            If String.IsNullOrEmpty(encoded) Then Return String.Empty
            Dim clear As Byte() = Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(encoded), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser)
            Return System.Text.Encoding.UTF8.GetString(clear)
        End Function

        ''' <summary>
        ''' The reverse of Decode: text → DPAPI (current user) → Base64. An empty value stays empty.
        ''' </summary>
        Friend Function Encode(text As String) As String
            If String.IsNullOrEmpty(text) Then Return String.Empty
            Dim secret As Byte() = Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(text), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser)
            Return Convert.ToBase64String(secret)
        End Function

    End Module

End Namespace
