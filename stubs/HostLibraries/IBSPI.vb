' Stand-in for the host's library IBSPI.
Namespace IBSPI
    Public Interface IIBSPI
    End Interface

    Public Module IBS
        ''' <summary>The host application, set by the host before it shows a plug-in.</summary>
        Public oApp As Object
    End Module
End Namespace
