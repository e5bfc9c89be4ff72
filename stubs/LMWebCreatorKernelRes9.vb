' Stand-in for the host's LMWebCreatorKernelRes9 assembly: the base of the objects its property browser shows.
Namespace LMWebCreatorKernelRes9
    Public Class CLink
    End Class

    Public Class ClassBasePropertiesObject
        Private m_object As LMHypKernelWrp9.CLMObject
        Public Property Link As New CLink
        Public Property ToolTip As String = ""
        Public Property RollOver As String = ""
        Public Property Event_Action As String = ""

        Public Sub SetObjectBase(ByVal obj As LMHypKernelWrp9.CLMObject)
            m_object = obj
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_object.objectname
            End Get
        End Property
    End Class
End Namespace
