' Stand-in for the fingerprint plugin's client program, which BioInterface looks for by its
' process name. It does nothing but stay running until it is stopped.
Module M2sysPlugin
    Sub Main()
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
