Imports System.Security.Cryptography
Imports OtpNet

Namespace Global.InovarServices.GLOBAL_.MFA

    Public Class MfaSetupResult
        Public Property SecretKey As String
        Public Property ProvisioningUri As String
    End Class

    ''' <summary>
    ''' TOTP secrets and codes (RFC 6238, through Otp.NET), and the codes sent by e-mail.
    ''' </summary>
    Public Class MfaService

        ''' <summary>
        ''' A random 160-bit secret in Base32 and its otpauth://totp URI for an authenticator app.
        ''' </summary>
        Public Function GenerateMfaSetup(identifier As String, issuer As String) As MfaSetupResult
            Dim secret As String = Base32Encoding.ToString(KeyGeneration.GenerateRandomKey(20))
            Return New MfaSetupResult With {
                .SecretKey = secret,
                .ProvisioningUri = New OtpUri(OtpType.Totp, secret, identifier, issuer).ToString()
            }
        End Function

        ''' <summary>
        ''' True when the code is the TOTP of the current step of stepSeconds, or of the step before or after.
        ''' </summary>
        Public Function VerifyMfaCode(secretKey As String, code As String, stepSeconds As Integer) As Boolean
            Dim totp As New Totp(Base32Encoding.ToBytes(secretKey), stepSeconds)
            Return totp.VerifyTotp(code, Nothing, VerificationWindow.RfcSpecifiedNetworkDelay)
        End Function

        ''' <summary>
        ''' Six random digits.
        ''' </summary>
        Public Function GenerateEmailCode() As String
            Dim bytes(3) As Byte
            Using rng = RandomNumberGenerator.Create()
                rng.GetBytes(bytes)
            End Using
            Return (BitConverter.ToUInt32(bytes, 0) Mod 1000000UI).ToString("D6")
        End Function

    End Class

End Namespace
