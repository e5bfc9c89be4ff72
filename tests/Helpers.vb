Module Helpers
    ''' <summary>The stand-in host with the plug-in loaded, as it starts.</summary>
    Public Function NewHost() As HostWindow
        Return New HostWindow(GetType(OBJLabel).Assembly.Location)
    End Function

    ''' <summary>Inserts a heading as the host's Insert heading does.</summary>
    Public Function Insert(ByVal host As HostWindow) As OBJLabel
        Return CType(host.InsertHeading().ManageObject, OBJLabel)
    End Function

    ''' <summary>Raises a control's protected key event, as a key typed into it does.</summary>
    Public Sub RaiseKey(ByVal box As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {e})
    End Sub
End Module
