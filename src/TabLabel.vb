' A property page that edits a label object's heading level and text. It writes each change back
' into the OBJLabel it was given, then calls ReflectPropertyChange on the kernel. The constructor
' fills in the object, kernel and language fields before it builds the controls. Init copies the
' stored values into the controls once. A text edit is committed when the box loses focus or Enter
' is pressed, after an undo step is pushed; Escape restores the stored text.
Imports LMWebCreatorKernelRes9
Imports LMHypKernelWrp9

Public Class TabLabel

    Public Sub New(ByVal objmanage As OBJLabel, ByVal obj As LMHypKernelWrp9.CLMObject)
        MyBase.New()

        m_label = objmanage
        m_objwrp = obj
        ' m_kernel is filled here and must be set before the language lookup and LMInitControls,
        ' which both use it.
        m_objwrp.GetKernel(m_kernel)
        Dim sAppLanguage As String
        m_kernel.GetAppliactionLanguage(sAppLanguage)
        ' The language must contain "-", e.g. "en-US" gives lang "en" and slang "US"; without one,
        ' parts(1) throws.
        Dim parts() As String = sAppLanguage.Split("-")
        lang = parts(0)
        slang = parts(1)
        InitializeComponent()
        VBHelpers.LMInitControls(Controls, m_kernel)
    End Sub

    Public m_objwrp As LMHypKernelWrp9.CLMObject
    Public m_label As OBJLabel
    Public m_kernel As LMHypKernelWrp9.CLMKernel
    Public lang As String
    Public slang As String
    Private m_blnInitDone As Boolean = False
    Private ResMan As New System.Resources.ResourceManager("LMLabel.strings", Me.GetType().Assembly)

    'initialisation of Data
    Public Sub Init()
        'All controls
        If m_blnInitDone Then
            Exit Sub  'set up the first time this screen is seen.
        End If
        ' m_heading is one-based and the combo index is zero-based, so heading 1 selects the first
        ' item; the change handler adds the 1 back.
        headingcbo.SelectedIndex = m_label.m_heading - 1
        headertxt.Text = m_label.m_text
        m_blnInitDone = True
    End Sub

    Private Sub headingcbo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles headingcbo.SelectedIndexChanged
        headtlbl.Text = "<" & headingcbo.SelectedItem & ">"
        headblbl.Text = "</" & headingcbo.SelectedItem & ">"
        m_label.m_heading = headingcbo.SelectedIndex + 1
        m_kernel.ReflectPropertyChange(m_label.ObjectName)
    End Sub

    Private Sub headertxt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles headertxt.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Enter commits the same way as leaving the box; the handler does not read its
            ' arguments, so Nothing is passed.
            headertxt_LostFocus(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.Escape Then
            headertxt.Text = m_label.m_text
            headertxt.SelectionStart = headertxt.Text.Length
        End If
    End Sub

    Private Sub headertxt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles headertxt.GotFocus
        headertxt.Text = m_label.m_text
    End Sub

    Private Sub headertxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles headertxt.LostFocus
        Try
            ' Unchanged text returns before the undo push, so leaving the box without an edit
            ' records no undo step.
            If m_label.m_text = headertxt.Text Then Exit Sub 'do nothing

            m_kernel.PushUndoModifyObject(m_objwrp, False)

            m_label.m_text = headertxt.Text
            m_kernel.ReflectPropertyChange(m_label.ObjectName)
        Catch ex As Exception
            'exception is raised if object has been destroyed -- recoverable
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The first open form is treated as the main window, and the call goes through Object, so
        ' the method is found by name at run time.
        Dim mainform As Object = Application.OpenForms(0)
        mainform.ribWebHeaders_Click(Nothing, Nothing)
    End Sub
End Class
