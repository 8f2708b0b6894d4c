' Stand-in for the OPOS POSPrinter COM interop (COPTRLib), a device.
Namespace COPTRLib
    Public Class OPOSPOSPrinterClass
    End Class
End Namespace
