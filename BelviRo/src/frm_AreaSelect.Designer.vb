<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_AreaSelect
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtSubFile = New System.Windows.Forms.ComboBox()
        Me.txtDir = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbSt1 = New System.Windows.Forms.ComboBox()
        Me.cmbSt2 = New System.Windows.Forms.ComboBox()
        Me.cmbSt3 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbEd1 = New System.Windows.Forms.ComboBox()
        Me.cmbEd2 = New System.Windows.Forms.ComboBox()
        Me.cmbEd3 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkAllArea = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtIdoSt = New System.Windows.Forms.TextBox()
        Me.txtIdoEd = New System.Windows.Forms.TextBox()
        Me.txtIdoCnt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtKeidoSt = New System.Windows.Forms.TextBox()
        Me.txtKeidoEd = New System.Windows.Forms.TextBox()
        Me.txtKeidoCnt = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDir2 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbOutType = New System.Windows.Forms.ComboBox()
        Me.chkSaveNoDir = New System.Windows.Forms.CheckBox()
        Me.chkSaveIdoDir = New System.Windows.Forms.CheckBox()
        Me.chkSaveKeidoDir = New System.Windows.Forms.CheckBox()
        Me.lblIdo = New System.Windows.Forms.Label()
        Me.txtDIdo = New System.Windows.Forms.TextBox()
        Me.lblKeido = New System.Windows.Forms.Label()
        Me.txtDKeido = New System.Windows.Forms.TextBox()
        Me.chkJapan2World = New System.Windows.Forms.CheckBox()
        Me.chkDelFlag = New System.Windows.Forms.CheckBox()
        Me.lblMsg01 = New System.Windows.Forms.Label()
        Me.lblMsg02 = New System.Windows.Forms.Label()
        Me.lblMsg03 = New System.Windows.Forms.Label()
        Me.chkStop = New System.Windows.Forms.CheckBox()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.toolLblMsg1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtSubFile)
        Me.GroupBox3.Controls.Add(Me.txtDir)
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(610, 52)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "SWTファイル指定"
        '
        'txtSubFile
        '
        Me.txtSubFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtSubFile.Location = New System.Drawing.Point(12, 20)
        Me.txtSubFile.Name = "txtSubFile"
        Me.txtSubFile.Size = New System.Drawing.Size(100, 20)
        Me.txtSubFile.TabIndex = 0
        '
        'txtDir
        '
        Me.txtDir.Location = New System.Drawing.Point(118, 20)
        Me.txtDir.Name = "txtDir"
        Me.txtDir.Size = New System.Drawing.Size(400, 19)
        Me.txtDir.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(524, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "参照..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbSt1)
        Me.GroupBox1.Controls.Add(Me.cmbSt2)
        Me.GroupBox1.Controls.Add(Me.cmbSt3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmbEd1)
        Me.GroupBox1.Controls.Add(Me.cmbEd2)
        Me.GroupBox1.Controls.Add(Me.cmbEd3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 66)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(610, 52)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "抽出期間"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "開始年月日"
        '
        'cmbSt1
        '
        Me.cmbSt1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSt1.Location = New System.Drawing.Point(80, 20)
        Me.cmbSt1.Name = "cmbSt1"
        Me.cmbSt1.Size = New System.Drawing.Size(60, 20)
        Me.cmbSt1.TabIndex = 1
        '
        'cmbSt2
        '
        Me.cmbSt2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSt2.Location = New System.Drawing.Point(146, 20)
        Me.cmbSt2.Name = "cmbSt2"
        Me.cmbSt2.Size = New System.Drawing.Size(45, 20)
        Me.cmbSt2.TabIndex = 2
        '
        'cmbSt3
        '
        Me.cmbSt3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSt3.Location = New System.Drawing.Point(197, 20)
        Me.cmbSt3.Name = "cmbSt3"
        Me.cmbSt3.Size = New System.Drawing.Size(45, 20)
        Me.cmbSt3.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(270, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "終了年月日"
        '
        'cmbEd1
        '
        Me.cmbEd1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEd1.Location = New System.Drawing.Point(338, 20)
        Me.cmbEd1.Name = "cmbEd1"
        Me.cmbEd1.Size = New System.Drawing.Size(60, 20)
        Me.cmbEd1.TabIndex = 5
        '
        'cmbEd2
        '
        Me.cmbEd2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEd2.Location = New System.Drawing.Point(404, 20)
        Me.cmbEd2.Name = "cmbEd2"
        Me.cmbEd2.Size = New System.Drawing.Size(45, 20)
        Me.cmbEd2.TabIndex = 6
        '
        'cmbEd3
        '
        Me.cmbEd3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEd3.Location = New System.Drawing.Point(455, 20)
        Me.cmbEd3.Name = "cmbEd3"
        Me.cmbEd3.Size = New System.Drawing.Size(45, 20)
        Me.cmbEd3.TabIndex = 7
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAllArea)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtIdoSt)
        Me.GroupBox2.Controls.Add(Me.txtIdoEd)
        Me.GroupBox2.Controls.Add(Me.txtIdoCnt)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtKeidoSt)
        Me.GroupBox2.Controls.Add(Me.txtKeidoEd)
        Me.GroupBox2.Controls.Add(Me.txtKeidoCnt)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 124)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(610, 96)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "抽出範囲"
        '
        'chkAllArea
        '
        Me.chkAllArea.AutoSize = True
        Me.chkAllArea.Location = New System.Drawing.Point(12, 18)
        Me.chkAllArea.Name = "chkAllArea"
        Me.chkAllArea.TabIndex = 0
        Me.chkAllArea.Text = "全範囲"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(90, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "開始"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(196, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "終了"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(302, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "点数"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "緯度"
        '
        'txtIdoSt
        '
        Me.txtIdoSt.Location = New System.Drawing.Point(90, 42)
        Me.txtIdoSt.Name = "txtIdoSt"
        Me.txtIdoSt.Size = New System.Drawing.Size(100, 19)
        Me.txtIdoSt.TabIndex = 5
        '
        'txtIdoEd
        '
        Me.txtIdoEd.Location = New System.Drawing.Point(196, 42)
        Me.txtIdoEd.Name = "txtIdoEd"
        Me.txtIdoEd.Size = New System.Drawing.Size(100, 19)
        Me.txtIdoEd.TabIndex = 6
        '
        'txtIdoCnt
        '
        Me.txtIdoCnt.ReadOnly = True
        Me.txtIdoCnt.Location = New System.Drawing.Point(302, 42)
        Me.txtIdoCnt.Name = "txtIdoCnt"
        Me.txtIdoCnt.Size = New System.Drawing.Size(60, 19)
        Me.txtIdoCnt.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 71)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "経度"
        '
        'txtKeidoSt
        '
        Me.txtKeidoSt.Location = New System.Drawing.Point(90, 67)
        Me.txtKeidoSt.Name = "txtKeidoSt"
        Me.txtKeidoSt.Size = New System.Drawing.Size(100, 19)
        Me.txtKeidoSt.TabIndex = 9
        '
        'txtKeidoEd
        '
        Me.txtKeidoEd.Location = New System.Drawing.Point(196, 67)
        Me.txtKeidoEd.Name = "txtKeidoEd"
        Me.txtKeidoEd.Size = New System.Drawing.Size(100, 19)
        Me.txtKeidoEd.TabIndex = 10
        '
        'txtKeidoCnt
        '
        Me.txtKeidoCnt.ReadOnly = True
        Me.txtKeidoCnt.Location = New System.Drawing.Point(302, 67)
        Me.txtKeidoCnt.Name = "txtKeidoCnt"
        Me.txtKeidoCnt.Size = New System.Drawing.Size(60, 19)
        Me.txtKeidoCnt.TabIndex = 11
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(400, 40)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(120, 46)
        Me.Button3.TabIndex = 12
        Me.Button3.Text = "緯度経度指定"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtDir2)
        Me.GroupBox4.Controls.Add(Me.Button2)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.cmbOutType)
        Me.GroupBox4.Controls.Add(Me.chkSaveNoDir)
        Me.GroupBox4.Controls.Add(Me.chkSaveIdoDir)
        Me.GroupBox4.Controls.Add(Me.chkSaveKeidoDir)
        Me.GroupBox4.Controls.Add(Me.lblIdo)
        Me.GroupBox4.Controls.Add(Me.txtDIdo)
        Me.GroupBox4.Controls.Add(Me.lblKeido)
        Me.GroupBox4.Controls.Add(Me.txtDKeido)
        Me.GroupBox4.Controls.Add(Me.chkJapan2World)
        Me.GroupBox4.Controls.Add(Me.chkDelFlag)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 226)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(610, 148)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "出力設定"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "出力先"
        '
        'txtDir2
        '
        Me.txtDir2.Location = New System.Drawing.Point(80, 20)
        Me.txtDir2.Name = "txtDir2"
        Me.txtDir2.Size = New System.Drawing.Size(438, 19)
        Me.txtDir2.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(524, 17)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 25)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "参照..."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "出力形式"
        '
        'cmbOutType
        '
        Me.cmbOutType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOutType.Location = New System.Drawing.Point(80, 46)
        Me.cmbOutType.Name = "cmbOutType"
        Me.cmbOutType.Size = New System.Drawing.Size(438, 20)
        Me.cmbOutType.TabIndex = 4
        '
        'chkSaveNoDir
        '
        Me.chkSaveNoDir.AutoSize = True
        Me.chkSaveNoDir.Location = New System.Drawing.Point(80, 72)
        Me.chkSaveNoDir.Name = "chkSaveNoDir"
        Me.chkSaveNoDir.TabIndex = 5
        Me.chkSaveNoDir.Text = "フォルダなし"
        '
        'chkSaveIdoDir
        '
        Me.chkSaveIdoDir.AutoSize = True
        Me.chkSaveIdoDir.Location = New System.Drawing.Point(200, 72)
        Me.chkSaveIdoDir.Name = "chkSaveIdoDir"
        Me.chkSaveIdoDir.TabIndex = 6
        Me.chkSaveIdoDir.Text = "緯度別フォルダ"
        '
        'chkSaveKeidoDir
        '
        Me.chkSaveKeidoDir.AutoSize = True
        Me.chkSaveKeidoDir.Location = New System.Drawing.Point(330, 72)
        Me.chkSaveKeidoDir.Name = "chkSaveKeidoDir"
        Me.chkSaveKeidoDir.TabIndex = 7
        Me.chkSaveKeidoDir.Text = "経度別フォルダ"
        '
        'lblIdo
        '
        Me.lblIdo.AutoSize = True
        Me.lblIdo.Location = New System.Drawing.Point(80, 76)
        Me.lblIdo.Name = "lblIdo"
        Me.lblIdo.TabIndex = 8
        Me.lblIdo.Text = "緯度方向の点数"
        '
        'txtDIdo
        '
        Me.txtDIdo.Location = New System.Drawing.Point(176, 72)
        Me.txtDIdo.Name = "txtDIdo"
        Me.txtDIdo.Size = New System.Drawing.Size(50, 19)
        Me.txtDIdo.TabIndex = 9
        '
        'lblKeido
        '
        Me.lblKeido.AutoSize = True
        Me.lblKeido.Location = New System.Drawing.Point(250, 76)
        Me.lblKeido.Name = "lblKeido"
        Me.lblKeido.TabIndex = 10
        Me.lblKeido.Text = "経度方向の点数"
        '
        'txtDKeido
        '
        Me.txtDKeido.Location = New System.Drawing.Point(346, 72)
        Me.txtDKeido.Name = "txtDKeido"
        Me.txtDKeido.Size = New System.Drawing.Size(50, 19)
        Me.txtDKeido.TabIndex = 11
        '
        'chkJapan2World
        '
        Me.chkJapan2World.AutoSize = True
        Me.chkJapan2World.Location = New System.Drawing.Point(12, 98)
        Me.chkJapan2World.Name = "chkJapan2World"
        Me.chkJapan2World.TabIndex = 12
        Me.chkJapan2World.Text = "世界測地系[地理院JGD2000座標値]に変換"
        '
        'chkDelFlag
        '
        Me.chkDelFlag.AutoSize = True
        Me.chkDelFlag.Location = New System.Drawing.Point(12, 122)
        Me.chkDelFlag.Name = "chkDelFlag"
        Me.chkDelFlag.TabIndex = 13
        Me.chkDelFlag.Text = "中間CSVファイルを残す(DATAフォルダ)"
        '
        'lblMsg01
        '
        Me.lblMsg01.AutoSize = True
        Me.lblMsg01.Location = New System.Drawing.Point(12, 382)
        Me.lblMsg01.Name = "lblMsg01"
        Me.lblMsg01.TabIndex = 4
        Me.lblMsg01.Text = ""
        '
        'lblMsg02
        '
        Me.lblMsg02.AutoSize = True
        Me.lblMsg02.Location = New System.Drawing.Point(12, 400)
        Me.lblMsg02.Name = "lblMsg02"
        Me.lblMsg02.TabIndex = 5
        Me.lblMsg02.Text = "処理時間は00秒です。"
        '
        'lblMsg03
        '
        Me.lblMsg03.AutoSize = True
        Me.lblMsg03.Location = New System.Drawing.Point(12, 418)
        Me.lblMsg03.Name = "lblMsg03"
        Me.lblMsg03.TabIndex = 6
        Me.lblMsg03.Text = "1日分の処理時間は00秒です。"
        '
        'chkStop
        '
        Me.chkStop.AutoSize = True
        Me.chkStop.Location = New System.Drawing.Point(420, 380)
        Me.chkStop.Name = "chkStop"
        Me.chkStop.TabIndex = 7
        Me.chkStop.Text = "中止"
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(420, 400)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(100, 40)
        Me.btnGo.TabIndex = 8
        Me.btnGo.Text = "抽出変換実行"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(526, 400)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(96, 40)
        Me.Button4.TabIndex = 9
        Me.Button4.Text = "閉じる"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolLblMsg1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 448)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(634, 22)
        Me.StatusStrip1.TabIndex = 10
        '
        'toolLblMsg1
        '
        Me.toolLblMsg1.Name = "toolLblMsg1"
        Me.toolLblMsg1.Size = New System.Drawing.Size(0, 17)
        '
        'frm_AreaSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 470)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.chkStop)
        Me.Controls.Add(Me.lblMsg03)
        Me.Controls.Add(Me.lblMsg02)
        Me.Controls.Add(Me.lblMsg01)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frm_AreaSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "範囲指定 抽出変換"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblMsg01 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
End Class
