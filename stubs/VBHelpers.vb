' Stand-in for the host's VBHelpers assembly.
Public Module VBHelpers
    ''' <summary>The host's set-up of a plug-in's controls; the stand-in leaves them as they are.</summary>
    Public Sub LMInitControls(ByVal controls As Control.ControlCollection, ByVal kernel As LMHypKernelWrp9.CLMKernel)
    End Sub
End Module
