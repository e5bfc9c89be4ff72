' Stand-in for the host's KernelManageObject assembly: the base class of every page component.
Namespace KernelManageObject
    Public MustInherit Class CLMManageObject
        ''' <summary>The host's page object this component belongs to; the component sets it in Init.</summary>
        Public m_privateobjectwrp As LMHypKernelWrp9.CLMObject
        Public SupportsApparition As Boolean
        Public SupportsFrame As Boolean

        Public MustOverride Sub Init(ByVal objet As Object)
        Public MustOverride Sub GetAnchorFlags(ByRef bMove As Boolean, ByRef bForceProportional As Boolean, ByRef bLeft As Boolean, ByRef bTop As Boolean, ByRef bRight As Boolean, ByRef bBottom As Boolean)
        Public MustOverride ReadOnly Property ObjectName() As String
        Public MustOverride Sub DoubleClick(ByVal mx As Integer, ByVal my As Integer)
        Public MustOverride Sub UnSelected()
        Public MustOverride Function WindowsMessage(ByVal msg As Integer, ByVal wparam As Integer, ByVal lparam As Integer, ByRef retval As Integer) As Boolean
        Public MustOverride Sub Draw(ByVal graf As Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
        Public MustOverride Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Public MustOverride Function SetPageMarkerTag() As String
        Public MustOverride Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Public MustOverride Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
        Public MustOverride Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        Public MustOverride Function GetPresetName() As String
        Public MustOverride Function GetPropertyClass() As Object
        Public MustOverride Sub ShowTabElement(ByVal tab As TabPage)
        Public MustOverride Sub SetTabOptions(ByVal tab As Object)
        Public MustOverride Sub SetTabPosition(ByVal tab As Object)
        Public MustOverride Sub CopyFrom(ByVal obj As CLMManageObject)
        Public MustOverride Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        Public MustOverride Function WantLink() As Integer
        Public MustOverride Function WantDefaultMouseEvents() As Boolean
        Public MustOverride Function WantDefaultVisualActions() As Boolean
        Public MustOverride Function WantDefaultControlBarActions() As Boolean

        ''' <summary>
        ''' Writes the host's CSS for the object: its position rule, then strCSSObj and strCSSFrame
        ''' (each a rule in braces) for the same id.
        ''' </summary>
        Public Overridable Function ExportCSSObject(ByVal fio As KernFileIO.KernFileIO, ByVal strCSSObj As String, ByVal strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
            fio.WriteString("#" & userid & " {position:absolute;left:" & x & "px;top:" & y & "px;width:" & w & "px;height:" & h & "px;z-index:" & zindex & ";visibility:" & If(visible, "visible", "hidden") & ";}")
            fio.WriteString("#" & userid & " " & strCSSObj)
            If strCSSFrame <> "" Then fio.WriteString("#" & userid & " " & strCSSFrame)
            Return True
        End Function

        ''' <summary>The page panel registered with the object's kernel; Nothing when there is none.</summary>
        Public Function FindPanelPlay() As Panel
            If m_privateobjectwrp Is Nothing Then Return Nothing
            Return m_privateobjectwrp.m_kernel.PagePanel
        End Function
    End Class
End Namespace
