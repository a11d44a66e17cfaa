' Stand-in for the vendor's licence server, a server that can't be had here. BelmeTecLicensing's
' LicensingClient reaches it through CreateObject("BelmeTec.LicenseServer") to register a licence
' key. It always refuses: no key is accepted.

<System.Runtime.InteropServices.ProgId("BelmeTec.LicenseServer")> _
Public Class LicenseServer

    ''' <summary>Asks the server to register the key for this product and machine: always refused.</summary>
    Public Function Register(ByVal ProductID As String, ByVal MachineID As String, ByVal LicenseKey As String) As Boolean
        Return False
    End Function
End Class
