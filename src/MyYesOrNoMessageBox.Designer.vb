<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MyYesOrNoMessageBox
    Inherits InovarMais.Core.Web.FormBase


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer.
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.BtNao = New Gizmox.WebGUI.Forms.Button()
        Me.BtSim = New Gizmox.WebGUI.Forms.Button()
        Me.lblMsg = New Gizmox.WebGUI.Forms.Label()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        Me.SuspendLayout()
        '
        'BtNao
        '
        Me.BtNao.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Bottom
        Me.BtNao.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(69, Byte), Integer))
        Me.BtNao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BtNao.ForeColor = System.Drawing.Color.White
        Me.BtNao.Location = New System.Drawing.Point(170, 170)
        Me.BtNao.Name = "BtNao"
        Me.BtNao.Size = New System.Drawing.Size(50, 28)
        Me.BtNao.TabIndex = 0
        Me.BtNao.Text = "Não"
        '
        'BtSim
        '
        Me.BtSim.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Bottom
        Me.BtSim.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(69, Byte), Integer))
        Me.BtSim.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BtSim.ForeColor = System.Drawing.Color.White
        Me.BtSim.Location = New System.Drawing.Point(110, 170)
        Me.BtSim.Name = "BtSim"
        Me.BtSim.Size = New System.Drawing.Size(50, 28)
        Me.BtSim.TabIndex = 0
        Me.BtSim.Text = "Sim"
        '
        'lblMsg
        '
        Me.lblMsg.Anchor = CType((((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblMsg.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMsg.Location = New System.Drawing.Point(14, 14)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(294, 145)
        Me.lblMsg.TabIndex = 7
        '
        'MyYesOrNoMessageBox
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.BtSim)
        Me.Controls.Add(Me.BtNao)
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Size = New System.Drawing.Size(320, 210)
        Me.StartPosition = Gizmox.WebGUI.Forms.FormStartPosition.CenterScreen
        Me.Text = "Confirmação"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents BtNao As Gizmox.WebGUI.Forms.Button
    Private WithEvents BtSim As Gizmox.WebGUI.Forms.Button
    Private WithEvents lblMsg As Gizmox.WebGUI.Forms.Label
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
End Class
