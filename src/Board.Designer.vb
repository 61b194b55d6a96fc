<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Board
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.GameMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectGameMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.BackgroundMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.TealMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.LightTealMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.GrayMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.LightGrayMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.NewFadedBlueMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GameMenu, Me.BackgroundMenu})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(672, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'GameMenu
        '
        Me.GameMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectGameMenu})
        Me.GameMenu.Name = "GameMenu"
        Me.GameMenu.Text = "&Game"
        '
        'SelectGameMenu
        '
        Me.SelectGameMenu.Name = "SelectGameMenu"
        Me.SelectGameMenu.Text = "&Select Game..."
        '
        'BackgroundMenu
        '
        Me.BackgroundMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TealMenu, Me.LightTealMenu, Me.GrayMenu, Me.LightGrayMenu, Me.NewFadedBlueMenu})
        Me.BackgroundMenu.Name = "BackgroundMenu"
        Me.BackgroundMenu.Text = "&Background"
        '
        'TealMenu
        '
        Me.TealMenu.Name = "TealMenu"
        Me.TealMenu.Text = "Teal"
        '
        'LightTealMenu
        '
        Me.LightTealMenu.Name = "LightTealMenu"
        Me.LightTealMenu.Text = "LightTeal"
        '
        'GrayMenu
        '
        Me.GrayMenu.Name = "GrayMenu"
        Me.GrayMenu.Text = "Gray"
        '
        'LightGrayMenu
        '
        Me.LightGrayMenu.Name = "LightGrayMenu"
        Me.LightGrayMenu.Text = "LightGray"
        '
        'NewFadedBlueMenu
        '
        Me.NewFadedBlueMenu.Name = "NewFadedBlueMenu"
        Me.NewFadedBlueMenu.Text = "NewFadedBlue"
        '
        'Board
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.Freecell.My.Resources.Resources.Teal
        Me.ClientSize = New System.Drawing.Size(672, 600)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Board"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Freecell"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents GameMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectGameMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TealMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LightTealMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrayMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LightGrayMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewFadedBlueMenu As System.Windows.Forms.ToolStripMenuItem
End Class
