''' <summary>
''' Exposes a label's settings to a property grid. The constructor binds the kernel object through
''' SetObjectBase and keeps the owning OBJLabel. The Shadows properties re-expose the inherited
''' link, tooltip, rollover and action values as read-only.
''' </summary>
Public Class LabelPropertyClass
    Inherits LMWebCreatorKernelRes9.ClassBasePropertiesObject
    Private m_Label As OBJLabel = Nothing


    Public Sub New(ByVal objet As LMHypKernelWrp9.CLMObject, ByVal manobjet As KernelManageObject.CLMManageObject)
        MyBase.New()
        SetObjectBase(objet)
        ' manobjet is narrowed implicitly to OBJLabel, so it must be an OBJLabel at run time;
        ' OBJLabel.Init passes itself here.
        m_Label = manobjet
    End Sub

    ''' <summary>
    ''' Browsable(False) on a Shadows member hides the inherited value from the property grid, while
    ''' code can still read it through the base.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property Link() As LMWebCreatorKernelRes9.CLink
        Get
            Return MyBase.Link
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property ToolTip() As String
        Get
            Return MyBase.ToolTip
        End Get

    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property RollOver() As String
        Get
            Return MyBase.RollOver
        End Get

    End Property
    <System.ComponentModel.Browsable(False)> _
Public Shadows ReadOnly Property Event_Action() As String
        Get
            Return MyBase.Event_Action
        End Get

    End Property

End Class
