Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents grd2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.grd2 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.grd2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grd2
        '
        Me.grd2.ColumnInfo = "10,0,0,0,0,85,Columns:"
        Me.grd2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd2.Location = New System.Drawing.Point(0, 0)
        Me.grd2.Name = "grd2"
        Me.grd2.Rows.DefaultSize = 17
        Me.grd2.Size = New System.Drawing.Size(640, 345)
        Me.grd2.TabIndex = 0
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = Application.StartupPath & "\EvolProHelp.chm"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 345)
        Me.Controls.Add(Me.grd2)
        Me.HelpProvider1.SetHelpKeyword(Me, "evp_results.htm")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Iteration Summary"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.grd2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
