<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProc
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblDot As System.Windows.Forms.Label
    Friend WithEvents lblMsg1 As System.Windows.Forms.Label
    Friend WithEvents lblMsg2 As System.Windows.Forms.Label
    Friend WithEvents lblMsg3 As System.Windows.Forms.Label
    Friend WithEvents lblMsg4 As System.Windows.Forms.Label
    Friend WithEvents lblProc As System.Windows.Forms.Label
    Friend WithEvents lblR As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProc))
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblMsg1 = New System.Windows.Forms.Label
        Me.lblMsg2 = New System.Windows.Forms.Label
        Me.lblR = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblMsg3 = New System.Windows.Forms.Label
        Me.lblDot = New System.Windows.Forms.Label
        Me.lblMsg4 = New System.Windows.Forms.Label
        Me.lblProc = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(64, 160)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(440, 32)
        Me.ProgressBar1.TabIndex = 0
        '
        'lblMsg1
        '
        Me.lblMsg1.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMsg1.Location = New System.Drawing.Point(16, 16)
        Me.lblMsg1.Name = "lblMsg1"
        Me.lblMsg1.Size = New System.Drawing.Size(504, 24)
        Me.lblMsg1.TabIndex = 4
        Me.lblMsg1.Text = "●●向けパターンファイル登録"
        '
        'lblMsg2
        '
        Me.lblMsg2.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMsg2.Location = New System.Drawing.Point(48, 48)
        Me.lblMsg2.Name = "lblMsg2"
        Me.lblMsg2.Size = New System.Drawing.Size(472, 24)
        Me.lblMsg2.TabIndex = 6
        Me.lblMsg2.Text = "パターンファイル登録中です。しばらくお待ちください"
        '
        'lblR
        '
        Me.lblR.BackColor = System.Drawing.Color.Transparent
        Me.lblR.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblR.Location = New System.Drawing.Point(432, 232)
        Me.lblR.Name = "lblR"
        Me.lblR.Size = New System.Drawing.Size(88, 24)
        Me.lblR.TabIndex = 9
        Me.lblR.Text = "0%"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lblMsg3
        '
        Me.lblMsg3.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMsg3.Location = New System.Drawing.Point(72, 112)
        Me.lblMsg3.Name = "lblMsg3"
        Me.lblMsg3.Size = New System.Drawing.Size(448, 24)
        Me.lblMsg3.TabIndex = 10
        Me.lblMsg3.Text = "パターンファイル登録中です"
        '
        'lblDot
        '
        Me.lblDot.BackColor = System.Drawing.Color.Transparent
        Me.lblDot.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDot.Location = New System.Drawing.Point(472, 112)
        Me.lblDot.Name = "lblDot"
        Me.lblDot.Size = New System.Drawing.Size(104, 24)
        Me.lblDot.TabIndex = 11
        Me.lblDot.Text = "・"
        Me.lblDot.Visible = False
        '
        'lblMsg4
        '
        Me.lblMsg4.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMsg4.Location = New System.Drawing.Point(88, 288)
        Me.lblMsg4.Name = "lblMsg4"
        Me.lblMsg4.Size = New System.Drawing.Size(360, 24)
        Me.lblMsg4.TabIndex = 12
        Me.lblMsg4.Text = "しばらくお待ちください"
        '
        'lblProc
        '
        Me.lblProc.BackColor = System.Drawing.Color.Transparent
        Me.lblProc.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProc.Location = New System.Drawing.Point(120, 232)
        Me.lblProc.Name = "lblProc"
        Me.lblProc.Size = New System.Drawing.Size(288, 24)
        Me.lblProc.TabIndex = 13
        Me.lblProc.Text = "処理中"
        '
        'frmProc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(574, 396)
        Me.Controls.Add(Me.lblProc)
        Me.Controls.Add(Me.lblMsg4)
        Me.Controls.Add(Me.lblDot)
        Me.Controls.Add(Me.lblMsg3)
        Me.Controls.Add(Me.lblR)
        Me.Controls.Add(Me.lblMsg2)
        Me.Controls.Add(Me.lblMsg1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmProc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "パターンファイル登録"
        Me.ResumeLayout(False)
    End Sub

End Class
