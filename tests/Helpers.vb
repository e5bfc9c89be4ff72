''' <summary>Creates and initialises a heading the way the host does.</summary>
Module Helpers
    Public Function NewLabel(Optional ByVal name As String = "Lbl1") As OBJLabel
        Dim kernel As New LMHypKernelWrp9.CLMKernel
        Dim obj As New LMHypKernelWrp9.CLMObject(kernel, name) With {.XRelativeToPage = 100, .YRelativeToPage = 40, .w = 750, .h = 110}
        Dim label As New OBJLabel
        obj.ManageObject = label
        label.Init(obj)
        Return label
    End Function
End Module
