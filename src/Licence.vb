''' <summary>
''' The licence for the key stored in the settings. With no key stored the plug-in runs as a trial.
''' A key is licensed only by the file issued for it, Key.lic in the licence folder, holding the
''' issuer's RSA signature (SHA-256, Base64) of the key.
''' </summary>
Public Class Licence

    Private Const ISSUER_PUBLIC_KEY = "<RSAKeyValue><Modulus>tAbyWV77G9auUo0QTeZrr77MDjc6I27uhSByaxHP7gRJeGfDRM/1mTZYPGuIkpoYS9Nyh1/3g+bGHAfWSqby353RZBvZrOx7ctqvLH08lqV9omC6navNOoJu+eOBR2Pf0dBFmrDBgRkHaZoAsa/Zoml3R08QA9utqxdeJfGeWUe7ibA9MwVnPV8IaIkjeDaqGh0S3LXt0Pbq7ZoCJzdAk8UYdRg1DVUnyVxmB7uqFBbEsWYbM+oAiPqt1UqdQlmMHnUeGbXCSDsm36vG1VTRvFwx7GK+6WHD5R7hu/MAYbg8us6ZXZKgVOOQ567GZwxKXMB77KHWhDXj4IZlaRWZYw==</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    Public ReadOnly IsTrial As Boolean
    Public ReadOnly IsValid As Boolean

    Public Sub New(Key As String, LicenceFolder As String)
        IsTrial = (Key = "")
        IsValid = IsTrial OrElse Verify(Key, IO.Path.Combine(LicenceFolder, Key & ".lic"))
    End Sub

    Private Shared Function Verify(Key As String, LicenceFile As String) As Boolean
        Try
            Using Issuer As New Security.Cryptography.RSACryptoServiceProvider
                Issuer.FromXmlString(ISSUER_PUBLIC_KEY)
                Return Issuer.VerifyData(Text.Encoding.UTF8.GetBytes(Key), "SHA256", Convert.FromBase64String(IO.File.ReadAllText(LicenceFile).Trim))
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
