' Implements a heading label for the page editor. Init binds the kernel object and sets defaults,
' Draw renders the wrapped text, Save and Load persist the heading and text, and the export
' methods write an hN element inside a div. Double-clicking a selected label places a borderless
' TextBox over it on the play panel; losing focus commits the edit with an undo entry. UnSelected,
' Enter, a window move or resize, and CopyFrom all remove the box. m_edittextbox is shared state:
' ShowEditLabel clears any earlier box, and HideEditLabel sets it to Nothing so later calls do
' nothing.
Imports System.Windows.Forms
Imports System.Drawing

Public Class OBJLabel
    Inherits KernelManageObject.CLMManageObject
    ''' <summary>
    ''' Heading level; it is the N of the exported hN tag and selects the fallback font in
    ''' GetCurrentFont. Init sets it to 1.
    ''' </summary>
    Public m_heading As Integer
    Public m_text As String
    Private m_kernel As LMHypKernelWrp9.CLMKernel
    Public m_netcomclass As LabelPropertyClass
    ''' <summary>
    ''' Holds the font last computed by GetCurrentFont; Draw, ShowEditLabel and GetEditLabelBound
    ''' overwrite it on every call.
    ''' </summary>
    Public lf As LMUtilRes9.CLogFont

    ''' <summary>
    ''' Supplies the default text and the preset name from the LMLabel.strings resources in this
    ''' assembly.
    ''' </summary>
    Private m_ResMan As New System.Resources.ResourceManager("LMLabel.strings", Me.GetType.Assembly)

    Private Const WM_MOVE As Integer = &H3
    Private Const WM_SIZE As Integer = &H5

    Public Sub New()

    End Sub
    ''' <summary>
    ''' WithEvents lets the Handles clauses below hook each new box assigned here; assigning Nothing
    ''' unhooks them.
    ''' </summary>
    Public WithEvents m_edittextbox As TextBox = Nothing
#Region "OVERRIDE METHODS"
    ''' <summary>
    ''' m_privateobjectwrp must be set first, because m_objectwrp reads it and GetKernel then fills
    ''' m_kernel, which GetCurrentFont and the commit handler need.
    ''' </summary>
    Public Overrides Sub Init(ByVal objet As Object)
        m_privateobjectwrp = objet
        m_objectwrp.GetKernel(m_kernel)
        m_netcomclass = New LabelPropertyClass(m_objectwrp, Me)

        m_text = m_ResMan.GetString("RES_INSERTYOURTEXT")
        m_heading = 1
        lf = New LMUtilRes9.CLogFont("Arial", -16, 700)
        Me.SupportsApparition = True
        Me.SupportsFrame = False
    End Sub
    Public Overrides Sub GetAnchorFlags(ByRef bMove As Boolean, ByRef bForceProportional As Boolean, ByRef bLeft As Boolean, ByRef bTop As Boolean, ByRef bRight As Boolean, ByRef bBottom As Boolean)
        bMove = True
        bForceProportional = False
        bLeft = True
        bTop = True
        bRight = True
        bBottom = True
    End Sub

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            ' Before Init there is no kernel object, so the name is empty.
            If m_objectwrp Is Nothing Then
                Return ""
            End If
            Return m_objectwrp.objectname
        End Get
    End Property
    Public ReadOnly Property m_objectwrp() As LMHypKernelWrp9.CLMObject
        Get
            Return m_privateobjectwrp
        End Get
    End Property

    ''' <summary>
    ''' Only an already selected label opens the editor; the click position places the caret.
    ''' </summary>
    Public Overrides Sub DoubleClick(ByVal mx As Integer, ByVal my As Integer)
        If m_objectwrp.IsSelected Then
            ShowEditLabel(True, mx, my)
        End If
    End Sub
    Private Sub m_edittextbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles m_edittextbox.KeyPress
        ' Focusing the panel raises LostFocus on the box, which commits the text before
        ' HideEditLabel removes it.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Dim Panel As Panel
            'Any component on the main panel could be good to get the panel.
            Panel = FindPanelPlay()
            If Not Panel Is Nothing Then
                Panel.Focus()
                HideEditLabel()
            End If
        End If
    End Sub
    Private Sub m_edittextbox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_edittextbox.GotFocus
        ' The box is reloaded from m_text whenever it gains focus.
        m_edittextbox.Text = m_text
    End Sub

    Private Sub m_edittextbox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_edittextbox.LostFocus
        ' The text is committed only if it changed. The undo snapshot is pushed before m_text is
        ' replaced, so undo restores the old text, and the kernel is then told about the change by
        ' object name.
        If m_text <> m_edittextbox.Text Then
            m_kernel.PushUndoModifyObject(m_objectwrp, False)
            m_text = m_edittextbox.Text
            m_kernel.ReflectPropertyChange(ObjectName)
        End If
    End Sub
    Public Overrides Sub UnSelected()
        HideEditLabel()
    End Sub

#End Region
#Region "PROPRIETES TEXTBOX"
    ''' <summary>
    ''' Widens the page-relative bounds 3 pixels to the left. For example, x=100 and w=200 give left
    ''' 97 and width 203, so the right edge stays at 300. It also refreshes lf.
    ''' </summary>
    Public Function GetEditLabelBound() As Drawing.Rectangle
        lf = GetCurrentFont()
        GetEditLabelBound = New Drawing.Rectangle(m_objectwrp.XRelativeToPage - 3, m_objectwrp.YRelativeToPage, m_objectwrp.w + 3, m_objectwrp.h)

    End Function
    Public Sub ShowEditLabel(ByVal focused As Boolean, ByVal mx As Integer, ByVal my As Integer)

        Dim Panel As Panel
        Panel = FindPanelPlay()
        ' Nothing is shown without a play panel or when the object is hidden in edit or group
        ' view; Or evaluates both tests.
        If Panel Is Nothing Then
            Return
        End If
        If Not m_objectwrp.IsEditVisible Or Not m_objectwrp.IsGroupVisible Then
            Return
        End If
        Dim boundrect As Drawing.Rectangle
        boundrect = GetEditLabelBound()

        ' Any earlier box is removed first, so a label has at most one.
        If Not m_edittextbox Is Nothing Then
            HideEditLabel()
        End If

        lf = GetCurrentFont()
        ' The font follows the heading, so the edited text matches the drawn text.
        m_edittextbox = New NoContextMenuTextBox()
        m_edittextbox.Font = lf.CreateFont
        m_edittextbox.Left = boundrect.Left
        m_edittextbox.Top = boundrect.Top
        m_edittextbox.Width = boundrect.Width
        m_edittextbox.Height = boundrect.Height
        m_edittextbox.BorderStyle = BorderStyle.None
        m_edittextbox.TextAlign = HorizontalAlignment.Left

        m_edittextbox.Multiline = True
        m_edittextbox.AcceptsReturn = True
        Panel.Controls.Add(m_edittextbox)
        m_edittextbox.Text = m_text

        If focused Then
            Dim index As Integer
            Dim p As Point
            ' PointToClient treats (mx, my) as screen coordinates. The nearest character index
            ' becomes the caret position.
            p = m_edittextbox.PointToClient(New Point(mx, my))
            index = m_edittextbox.GetCharIndexFromPosition(p)
            m_edittextbox.SelectionStart = index
            m_edittextbox.Focus()
        End If
    End Sub
    Public Sub HideEditLabel()

        If m_edittextbox Is Nothing Then
            Return
        End If
        Dim Panel As Panel
        Panel = FindPanelPlay()
        ' Without a panel the box cannot be removed, so it stays in place and stays assigned.
        If Panel Is Nothing Then
            Return
        End If
        ' Mono raises no LostFocus for a focused box that is removed, so focus moves first to commit.
        If m_edittextbox.Focused Then Panel.Focus()
        ' Removing, disposing and clearing the field in this order leaves the label ready for a
        ' new ShowEditLabel.
        Panel.Controls.Remove(m_edittextbox)
        m_edittextbox.Dispose()
        m_edittextbox = Nothing

    End Sub
    Public Overrides Function WindowsMessage(ByVal msg As Integer, ByVal wparam As Integer, ByVal lparam As Integer, ByRef retval As Integer) As Boolean
        ' A move or resize closes the editor, because the box sits at fixed panel coordinates.
        ' Every path returns False, so the message is never consumed.
        Select Case msg
            Case WM_MOVE
                If m_edittextbox Is Nothing Then
                    Return False
                End If
                HideEditLabel()
                Return False
            Case WM_SIZE
                If m_edittextbox Is Nothing Then
                    Return False
                End If
                HideEditLabel()
        End Select
        WindowsMessage = False
    End Function

#End Region

    ''' <summary>
    ''' Starts from bold Arial at -11. When the kernel has no style for this heading, a Times New
    ''' Roman size is picked by level: 1 gives -32 down to 6 giving -10, and a level outside 1–6
    ''' keeps the Arial default. Otherwise the kernel's string becomes the Arial font's
    ''' fontcolorStr.
    ''' </summary>
    Function GetCurrentFont() As LMUtilRes9.CLogFont
        GetCurrentFont = New LMUtilRes9.CLogFont("Arial", -11, 700)

        If m_kernel.GetHn(m_heading) = "" Then
            Select Case m_heading
                Case 1
                    GetCurrentFont = New LMUtilRes9.CLogFont("Times New Roman", -32, 700)
                Case 2
                    GetCurrentFont = New LMUtilRes9.CLogFont("Times New Roman", -24, 700)
                Case 3
                    GetCurrentFont = New LMUtilRes9.CLogFont("Times New Roman", -19, 700)
                Case 4
                    GetCurrentFont = New LMUtilRes9.CLogFont("Times New Roman", -16, 700)
                Case 5
                    GetCurrentFont = New LMUtilRes9.CLogFont("Times New Roman", -13, 700)
                Case 6
                    GetCurrentFont = New LMUtilRes9.CLogFont("Times New Roman", -10, 700)
            End Select
        Else
            GetCurrentFont.fontcolorStr = m_kernel.GetHn(m_heading)
        End If
    End Function
#Region "OVERRIDE METHODS"

    Public Overrides Sub Draw(ByVal graf As System.Drawing.Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
        Dim font As Font
        ' A new font is built on each draw from the current heading and disposed after use; the
        ' background stays transparent.
        lf = GetCurrentFont()
        font = lf.CreateFont()
        ' WordBreak wraps the text to the object's width, PreserveGraphicsClipping keeps the
        ' caller's clip region, and NoPrefix draws an ampersand as typed.
        Dim flags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.PreserveGraphicsClipping Or TextFormatFlags.NoPrefix
        Dim rect As New Rectangle(xi, yi, wi, hi)
        TextRenderer.DrawText(graf, m_text, font, rect, lf.col, Color.Transparent, flags)
        font.Dispose()
    End Sub

    Public Overrides Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Dim chn As String = ""
        fio.LoadStringW(chn)
        ' The heading is stored as a string and converted implicitly to Integer.
        m_heading = chn
        ' m_text is cleared before the marker check, so a failed load leaves it empty.
        m_text = ""
        fio.LoadStringW(chn)
        If chn <> "[TXT]" Then
            Return False
        End If
        ' Lines up to [/TXT] are joined by single spaces. For example, "Hello" and "World" give
        ' "Hello World".
        Do
            fio.LoadStringW(chn)
            If chn = "[/TXT]" Then
                Exit Do
            End If
            If m_text = "" Then
                m_text = chn
            Else
                m_text = m_text & " " & chn
            End If
        Loop
        Return True
    End Function
    Public Overrides Function SetPageMarkerTag() As String
        SetPageMarkerTag = "LABEL {"
    End Function
    ''' <summary>
    ''' Writes the heading, then the text between the markers, in the order Load reads them.
    ''' </summary>
    Public Overrides Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
        fio.WriteString(m_heading)
        fio.WriteString("[TXT]")
        fio.WriteString(m_text)
        fio.WriteString("[/TXT]")
        Return True
    End Function


    Public Overrides Function ExportCSSObject(ByVal fio As KernFileIO.KernFileIO, ByVal strCSSObj As String, ByVal strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean

        ' Every closing brace in the CSS string gets white-space:normal, so the exported text
        ' wraps as Draw's WordBreak does. True is returned whatever the base returns.
        strCSSObj = strCSSObj.Replace("}", "white-space:normal;}")
        MyBase.ExportCSSObject(fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)
        Return True
    End Function
    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
        ' The div carries the user id; the frame markup, when given, wraps the heading element
        ' inside it.
        fio.WriteString("<div id='" & userid & "'>")
        If strFrameStart.Length > 0 Then
            fio.WriteString(strFrameStart)
        End If
        ' Example: heading 2 gives <h2>text</h2>; the text is HTML-encoded.
        fio.WriteString("<h" & m_heading & ">" & System.Net.WebUtility.HtmlEncode(m_text) & "</h" & m_heading & ">")
        If strFrameEnd.Length > 0 Then
            fio.WriteString(strFrameEnd)
        End If
        fio.WriteString("</div>")
        Return True
    End Function
    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        ' Registers the label as an LMDiv; objindex is post-incremented, so each object takes the
        ' next slot.
        fio.WriteString("LMObjects[objindex++] = LMDiv(" & strBaseParam & ");")
        Return True
    End Function
    Public Overrides Function GetPresetName() As String

        Return m_ResMan.GetString("RES_ABRVNAME")
    End Function

    ''' <summary>
    ''' Returns the property class built in Init, or Nothing before Init.
    ''' </summary>
    Public Overrides Function GetPropertyClass() As Object
        Return m_netcomclass
    End Function
    Public Overrides Sub ShowTabElement(ByVal tab As TabPage)

        Dim labeltab As TabLabel

        labeltab = New TabLabel(Me, m_objectwrp)
        labeltab.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        labeltab.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
        tab.Controls.Add(labeltab)
        ' The tab is initialised only after it has been added to the page's controls.
        labeltab.Init()

    End Sub
    Public Overrides Sub SetTabOptions(ByVal tab As Object)
        ' The tab is late-bound through Object, so Init and Visible resolve at run time.
        tab.Init(m_objectwrp, "Label")
        tab.Visible = True
    End Sub
    Public Overrides Sub SetTabPosition(ByVal tab As Object)
        tab.InitTP(m_objectwrp, True, True, True, False, False, True, True, True, True)
        tab.Visible = True
    End Sub
    Public Overrides Sub CopyFrom(ByVal obj As KernelManageObject.CLMManageObject)
        ' Closing the editor first lets a focused box commit through LostFocus before the copied
        ' text replaces m_text.
        HideEditLabel()

        Dim labo As OBJLabel
        ' CType throws if obj is not an OBJLabel; only the heading and the text are copied.
        labo = CType(obj, OBJLabel)
        m_heading = labo.m_heading
        Me.m_text = labo.m_text

    End Sub
    Public Overrides Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        ' Default size of a new label: 750 by 110.
        w = 750
        h = 110
    End Sub
    Public Overrides Function WantLink() As Integer
        WantLink = 0
    End Function
    Public Overrides Function WantDefaultMouseEvents() As Boolean
        WantDefaultMouseEvents = False
    End Function
    Public Overrides Function WantDefaultVisualActions() As Boolean
        WantDefaultVisualActions = True
    End Function

    Public Overrides Function WantDefaultControlBarActions() As Boolean
        WantDefaultControlBarActions = False
    End Function

#End Region
    Public Class NoContextMenuTextBox
        Inherits TextBox
        ' Don't let TextBox's WndProc get messages from
        ' windows to pop up a context menu. Otherwise, we 
        ' might end up with a TextBox AND a device menu 
        ' being shown simultaneously.
        Protected Overrides Sub WndProc(ByRef m As Message)
            Const WM_CONTEXTMENU As Integer = &H7B
            ' Only this one message is dropped; every other message reaches the base TextBox.
            If m.Msg <> WM_CONTEXTMENU Then
                MyBase.WndProc(m)
            End If
        End Sub
    End Class
End Class
