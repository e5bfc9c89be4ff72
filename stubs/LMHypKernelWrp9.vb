' Stand-in for the host's LMHypKernelWrp9 assembly: the page object and the kernel that holds the page.
Namespace LMHypKernelWrp9
    Public Class CLMObject
        Public objectname As String
        Public IsSelected As Boolean
        Public IsEditVisible As Boolean = True
        Public IsGroupVisible As Boolean = True
        Public XRelativeToPage, YRelativeToPage, w, h As Integer
        Public ReadOnly m_kernel As CLMKernel
        ''' <summary>The plug-in's component drawn for this object.</summary>
        Public ManageObject As KernelManageObject.CLMManageObject

        Public Sub New(ByVal kernel As CLMKernel, ByVal name As String)
            m_kernel = kernel
            objectname = name
        End Sub

        Public Sub GetKernel(ByRef kernel As CLMKernel)
            kernel = m_kernel
        End Sub
    End Class

    Public Class CLMKernel
        Public ReadOnly UndoEntries As New List(Of CLMObject)
        Public LastChanged As String = ""
        ''' <summary>Colour string of each heading level that has a style, e.g. 1 -> "#FF0000".</summary>
        Public ReadOnly HeadingStyles As New Dictionary(Of Integer, String)
        Public Language As String = "en-US"
        Public PagePanel As Panel
        Public Event PropertyChanged(ByVal name As String)

        Public Sub PushUndoModifyObject(ByVal obj As CLMObject, ByVal flag As Boolean)
            UndoEntries.Add(obj)
        End Sub

        Public Sub ReflectPropertyChange(ByVal name As String)
            LastChanged = name
            RaiseEvent PropertyChanged(name)
        End Sub

        Public Function GetHn(ByVal level As Integer) As String
            Dim style As String = Nothing
            If HeadingStyles.TryGetValue(level, style) Then Return style
            Return ""
        End Function

        Public Sub GetAppliactionLanguage(ByRef lang As String)
            lang = Language
        End Sub
    End Class
End Namespace
