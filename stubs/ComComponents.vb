' Plain stand-ins for the maker's COM components that the program reaches through CreateObject:
' the CSP component and the licensing components. The licence ones always refuse: no key is ever
' saved or counted. Each call writes one line naming the call and its arguments.
Imports System.Runtime.InteropServices

Namespace aloahacsp
    <ProgId("aloahacsp.selravio_csp")>
    Public Class selravio_csp
        ''' <summary>Refuses the key: nothing is kept.</summary>
        Public Sub SaveLicense(ByVal key As String)
            Console.WriteLine("selravio_csp.SaveLicense(" & key & "): refused")
        End Sub

        ''' <summary>1: the stand-in component is present.</summary>
        Public ReadOnly Property info As Integer
            Get
                Console.WriteLine("selravio_csp.info: 1")
                Return 1
            End Get
        End Property

        ''' <summary>Stands for the component's server test window.</summary>
        Public Sub show_TSAConfig(ByVal visible As Boolean)
            Console.WriteLine("selravio_csp.show_TSAConfig(" & visible & ")")
        End Sub
    End Class
End Namespace

Namespace SelravioCertinstaller
    <ProgId("SelravioCertinstaller.icache")>
    Public Class icache
        ''' <summary>Takes a setting by name; the "savelic" key is refused and kept nowhere.</summary>
        Public Sub set_PIN(ByVal value As String, ByVal name As String)
            Console.WriteLine("icache.set_PIN(" & value & ", " & name & ")")
        End Sub

        ''' <summary>0: no licence is ever counted.</summary>
        Public ReadOnly Property TotalLicenses As Integer
            Get
                Console.WriteLine("icache.TotalLicenses: 0")
                Return 0
            End Get
        End Property
    End Class
End Namespace

Namespace SelravioLic
    <ProgId("SelravioLic.Licensing")>
    Public Class Licensing
        ''' <summary>0: no licence is ever counted.</summary>
        Public ReadOnly Property HighestLicenseCount As Integer
            Get
                Console.WriteLine("Licensing.HighestLicenseCount: 0")
                Return 0
            End Get
        End Property
    End Class
End Namespace
