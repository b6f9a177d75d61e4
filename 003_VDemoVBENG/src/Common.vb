''' <summary>
''' Values shared by the screens: the data folder, and the screens that other screens open or
''' write back to.
''' </summary>
Module Common
    ' The lib folder beside the running program's assemblies, with a closing separator.
    Public PathFolder As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lib") & System.IO.Path.DirectorySeparatorChar
    Public RouteSaleProduct As frmRouteSaleProduct
    Public Signature As frmSignature
    Public meterReading As frmMeterReading
End Module
