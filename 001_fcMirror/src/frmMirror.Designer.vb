Partial Class frmMirror
#Region "Windows フォーム デザイナにより生成されたコード "
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMirror))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LedDrive3 = New System.Windows.Forms.Label
        Me.lblDrive3 = New System.Windows.Forms.Label
        Me.lblDrive2 = New System.Windows.Forms.Label
        Me.lblDrive1 = New System.Windows.Forms.Label
        Me.LedDrive2 = New System.Windows.Forms.Label
        Me.LedDrive1 = New System.Windows.Forms.Label
        Me.lblSmartState = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'LedDrive3
        '
        Me.LedDrive3.BackColor = System.Drawing.Color.Green
        Me.LedDrive3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LedDrive3.Location = New System.Drawing.Point(24, 32)
        Me.LedDrive3.Name = "LedDrive3"
        Me.LedDrive3.Size = New System.Drawing.Size(73, 33)
        Me.LedDrive3.TabIndex = 0
        '
        'lblDrive3
        '
        Me.lblDrive3.BackColor = System.Drawing.SystemColors.Control
        Me.lblDrive3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDrive3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDrive3.Location = New System.Drawing.Point(24, 8)
        Me.lblDrive3.Name = "lblDrive3"
        Me.lblDrive3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDrive3.Size = New System.Drawing.Size(73, 17)
        Me.lblDrive3.TabIndex = 3
        Me.lblDrive3.Text = "ExtDRIVE"
        Me.lblDrive3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDrive2
        '
        Me.lblDrive2.BackColor = System.Drawing.SystemColors.Control
        Me.lblDrive2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDrive2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDrive2.Location = New System.Drawing.Point(217, 8)
        Me.lblDrive2.Name = "lblDrive2"
        Me.lblDrive2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDrive2.Size = New System.Drawing.Size(73, 17)
        Me.lblDrive2.TabIndex = 2
        Me.lblDrive2.Text = "DRIVE2"
        Me.lblDrive2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDrive1
        '
        Me.lblDrive1.BackColor = System.Drawing.SystemColors.Control
        Me.lblDrive1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDrive1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDrive1.Location = New System.Drawing.Point(121, 8)
        Me.lblDrive1.Name = "lblDrive1"
        Me.lblDrive1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDrive1.Size = New System.Drawing.Size(73, 17)
        Me.lblDrive1.TabIndex = 1
        Me.lblDrive1.Text = "DRIVE1"
        Me.lblDrive1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LedDrive2
        '
        Me.LedDrive2.BackColor = System.Drawing.Color.Green
        Me.LedDrive2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LedDrive2.Location = New System.Drawing.Point(217, 32)
        Me.LedDrive2.Name = "LedDrive2"
        Me.LedDrive2.Size = New System.Drawing.Size(73, 33)
        Me.LedDrive2.TabIndex = 4
        '
        'LedDrive1
        '
        Me.LedDrive1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LedDrive1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LedDrive1.Location = New System.Drawing.Point(121, 32)
        Me.LedDrive1.Name = "LedDrive1"
        Me.LedDrive1.Size = New System.Drawing.Size(73, 33)
        Me.LedDrive1.TabIndex = 5
        '
        'lblSmartState
        '
        Me.lblSmartState.BackColor = System.Drawing.SystemColors.Control
        Me.lblSmartState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSmartState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSmartState.Location = New System.Drawing.Point(0, 72)
        Me.lblSmartState.Name = "lblSmartState"
        Me.lblSmartState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSmartState.Size = New System.Drawing.Size(310, 15)
        Me.lblSmartState.TabIndex = 0
        Me.lblSmartState.Text = "Label1"
        Me.lblSmartState.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMirror
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(315, 88)
        Me.Controls.Add(Me.LedDrive3)
        Me.Controls.Add(Me.lblDrive3)
        Me.Controls.Add(Me.lblDrive2)
        Me.Controls.Add(Me.lblDrive1)
        Me.Controls.Add(Me.LedDrive2)
        Me.Controls.Add(Me.LedDrive1)
        Me.Controls.Add(Me.lblSmartState)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMirror"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Triple Mirror State"
        Me.ResumeLayout(False)

    End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'注意: 以下のコントロールは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents LedDrive3 As System.Windows.Forms.Label
    Public WithEvents lblDrive3 As System.Windows.Forms.Label
    Public WithEvents lblDrive2 As System.Windows.Forms.Label
    Public WithEvents lblDrive1 As System.Windows.Forms.Label
    Public WithEvents LedDrive2 As System.Windows.Forms.Label
    Public WithEvents LedDrive1 As System.Windows.Forms.Label
    Public WithEvents lblSmartState As System.Windows.Forms.Label
#End Region 
End Class
