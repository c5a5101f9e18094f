' Stand-in for the maker's .NET library SelravioDotNET_COM, which can't be had here: a small
' working replacement of the one member the program calls.
Namespace SelravioDotNET_COM
    Public Class DotNetFunctions
        ''' <summary>
        ''' Opens the PFX file with the password and gives its certificate's serial number in hex.
        ''' A file that can't be opened raises.
        ''' </summary>
        Public Shared Function PFXSerial(ByVal PFXFile As String, ByVal Password As String) As String
            Return New Security.Cryptography.X509Certificates.X509Certificate2(PFXFile, Password).SerialNumber
        End Function
    End Class
End Namespace
