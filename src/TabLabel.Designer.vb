Partial Class TabLabel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'REQUIRED by the Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents headblbl As System.Windows.Forms.Label
    Friend WithEvents headtlbl As System.Windows.Forms.Label
    Friend WithEvents headingcbo As System.Windows.Forms.ComboBox
    Friend WithEvents headertxt As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabLabel))
        Me.headblbl = New System.Windows.Forms.Label
        Me.headtlbl = New System.Windows.Forms.Label
        Me.headingcbo = New System.Windows.Forms.ComboBox
        Me.headertxt = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'headblbl
        '
        Me.headblbl.AccessibleDescription = Nothing
        Me.headblbl.AccessibleName = Nothing
        resources.ApplyResources(Me.headblbl, "headblbl")
        Me.headblbl.Font = Nothing
        Me.headblbl.Name = "headblbl"
        '
        'headtlbl
        '
        Me.headtlbl.AccessibleDescription = Nothing
        Me.headtlbl.AccessibleName = Nothing
        resources.ApplyResources(Me.headtlbl, "headtlbl")
        Me.headtlbl.Font = Nothing
        Me.headtlbl.Name = "headtlbl"
        '
        'headingcbo
        '
        Me.headingcbo.AccessibleDescription = Nothing
        Me.headingcbo.AccessibleName = Nothing
        resources.ApplyResources(Me.headingcbo, "headingcbo")
        Me.headingcbo.BackgroundImage = Nothing
        Me.headingcbo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.headingcbo.Font = Nothing
        Me.headingcbo.FormattingEnabled = True
        Me.headingcbo.Items.AddRange(New Object() {resources.GetString("headingcbo.Items"), resources.GetString("headingcbo.Items1"), resources.GetString("headingcbo.Items2"), resources.GetString("headingcbo.Items3"), resources.GetString("headingcbo.Items4"), resources.GetString("headingcbo.Items5")})
        Me.headingcbo.Name = "headingcbo"
        '
        'headertxt
        '
        Me.headertxt.AccessibleDescription = Nothing
        Me.headertxt.AccessibleName = Nothing
        resources.ApplyResources(Me.headertxt, "headertxt")
        Me.headertxt.BackgroundImage = Nothing
        Me.headertxt.Font = Nothing
        Me.headertxt.Name = "headertxt"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'Button1
        '
        Me.Button1.AccessibleDescription = Nothing
        Me.Button1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackgroundImage = Nothing
        Me.Button1.Font = Nothing
        Me.Button1.ForeColor = System.Drawing.SystemColors.Control
        Me.Button1.ImageList = Me.ImageList1
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "pencil.bmp")
        '
        'TabLabel
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.headblbl)
        Me.Controls.Add(Me.headtlbl)
        Me.Controls.Add(Me.headingcbo)
        Me.Controls.Add(Me.headertxt)
        Me.Name = "TabLabel"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
