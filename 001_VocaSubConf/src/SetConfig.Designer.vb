<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetConfig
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAllCheckOff = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.btnInitBack = New System.Windows.Forms.Button()
        Me.chkPIT_UP_Add = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkPOR_Add = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPOR_UP_VAL = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPOR_DN_VAL = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkDEFAULT_VAL_Add = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtPBS_VAL = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDYN_DEF_VAL = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkEDI_VIB_Add = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkDYN_UP_Add = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkPHRASE_FIRST_LAST_Add = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtDYN_CHG_LAST_VAL = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtACCENT_MERO_LAST = New System.Windows.Forms.NumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtDYN_CHG_FIRST_VAL = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtACCENT_MERO_FIRST = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtPIT_VIB_Y2_SHORT = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPIT_VIB_Y2_LONG = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkPIT_VIB_Add = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.txtPOR_UP_VAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPOR_DN_VAL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.txtPBS_VAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDYN_DEF_VAL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.txtDYN_CHG_LAST_VAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtACCENT_MERO_LAST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDYN_CHG_FIRST_VAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtACCENT_MERO_FIRST, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtPIT_VIB_Y2_SHORT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPIT_VIB_Y2_LONG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.60227!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.39773!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnAllCheckOff, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnInitBack, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(44, 510)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(527, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnAllCheckOff
        '
        Me.btnAllCheckOff.Location = New System.Drawing.Point(3, 3)
        Me.btnAllCheckOff.Name = "btnAllCheckOff"
        Me.btnAllCheckOff.Size = New System.Drawing.Size(102, 21)
        Me.btnAllCheckOff.TabIndex = 25
        Me.btnAllCheckOff.Text = "全チェックOff"
        Me.btnAllCheckOff.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(446, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(362, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'btnInitBack
        '
        Me.btnInitBack.Location = New System.Drawing.Point(163, 3)
        Me.btnInitBack.Name = "btnInitBack"
        Me.btnInitBack.Size = New System.Drawing.Size(149, 21)
        Me.btnInitBack.TabIndex = 17
        Me.btnInitBack.Text = "ｼｽﾃﾑ初期値へ戻す"
        Me.btnInitBack.UseVisualStyleBackColor = True
        '
        'chkPIT_UP_Add
        '
        Me.chkPIT_UP_Add.AutoSize = True
        Me.chkPIT_UP_Add.Location = New System.Drawing.Point(32, 174)
        Me.chkPIT_UP_Add.Name = "chkPIT_UP_Add"
        Me.chkPIT_UP_Add.Size = New System.Drawing.Size(60, 16)
        Me.chkPIT_UP_Add.TabIndex = 9
        Me.chkPIT_UP_Add.Text = "PIT UP"
        Me.chkPIT_UP_Add.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(132, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(262, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "・・・休符直後のNoteのPITにUPカーブを設定をします。"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox5)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.chkEDI_VIB_Add)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.chkDYN_UP_Add)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.chkPIT_UP_Add)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(559, 489)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "調声処理設定"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkPOR_Add)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.txtPOR_UP_VAL)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.txtPOR_DN_VAL)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 221)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(546, 67)
        Me.GroupBox5.TabIndex = 28
        Me.GroupBox5.TabStop = False
        '
        'chkPOR_Add
        '
        Me.chkPOR_Add.AutoSize = True
        Me.chkPOR_Add.Location = New System.Drawing.Point(26, 14)
        Me.chkPOR_Add.Name = "chkPOR_Add"
        Me.chkPOR_Add.Size = New System.Drawing.Size(71, 16)
        Me.chkPOR_Add.TabIndex = 9
        Me.chkPOR_Add.Text = "POR切替"
        Me.chkPOR_Add.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(126, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(297, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "・・・音程アップ時用とダウン時用の２つの値を切替設定します。"
        '
        'txtPOR_UP_VAL
        '
        Me.txtPOR_UP_VAL.Location = New System.Drawing.Point(141, 40)
        Me.txtPOR_UP_VAL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.txtPOR_UP_VAL.Name = "txtPOR_UP_VAL"
        Me.txtPOR_UP_VAL.Size = New System.Drawing.Size(42, 19)
        Me.txtPOR_UP_VAL.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(67, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 12)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "音程アップ時"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(231, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 12)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "音程ダウン時"
        '
        'txtPOR_DN_VAL
        '
        Me.txtPOR_DN_VAL.Location = New System.Drawing.Point(305, 39)
        Me.txtPOR_DN_VAL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.txtPOR_DN_VAL.Name = "txtPOR_DN_VAL"
        Me.txtPOR_DN_VAL.Size = New System.Drawing.Size(42, 19)
        Me.txtPOR_DN_VAL.TabIndex = 14
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.chkDEFAULT_VAL_Add)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.txtPBS_VAL)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtDYN_DEF_VAL)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 286)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(546, 64)
        Me.GroupBox4.TabIndex = 27
        Me.GroupBox4.TabStop = False
        '
        'chkDEFAULT_VAL_Add
        '
        Me.chkDEFAULT_VAL_Add.AutoSize = True
        Me.chkDEFAULT_VAL_Add.Location = New System.Drawing.Point(26, 17)
        Me.chkDEFAULT_VAL_Add.Name = "chkDEFAULT_VAL_Add"
        Me.chkDEFAULT_VAL_Add.Size = New System.Drawing.Size(84, 16)
        Me.chkDEFAULT_VAL_Add.TabIndex = 34
        Me.chkDEFAULT_VAL_Add.Text = "初期値設定"
        Me.chkDEFAULT_VAL_Add.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(362, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 12)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "(2以上 12以下)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(231, 41)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 12)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "PBS 初期値"
        '
        'txtPBS_VAL
        '
        Me.txtPBS_VAL.Location = New System.Drawing.Point(305, 37)
        Me.txtPBS_VAL.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.txtPBS_VAL.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.txtPBS_VAL.Name = "txtPBS_VAL"
        Me.txtPBS_VAL.Size = New System.Drawing.Size(51, 19)
        Me.txtPBS_VAL.TabIndex = 23
        Me.txtPBS_VAL.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(67, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 12)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "DYN 初期値"
        '
        'txtDYN_DEF_VAL
        '
        Me.txtDYN_DEF_VAL.Location = New System.Drawing.Point(141, 37)
        Me.txtDYN_DEF_VAL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.txtDYN_DEF_VAL.Name = "txtDYN_DEF_VAL"
        Me.txtDYN_DEF_VAL.Size = New System.Drawing.Size(51, 19)
        Me.txtDYN_DEF_VAL.TabIndex = 21
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(132, 149)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(199, 12)
        Me.Label21.TabIndex = 26
        Me.Label21.Text = "・・・Editerの標準ビブラートを設定します。"
        '
        'chkEDI_VIB_Add
        '
        Me.chkEDI_VIB_Add.AutoSize = True
        Me.chkEDI_VIB_Add.Location = New System.Drawing.Point(32, 148)
        Me.chkEDI_VIB_Add.Name = "chkEDI_VIB_Add"
        Me.chkEDI_VIB_Add.Size = New System.Drawing.Size(95, 16)
        Me.chkEDI_VIB_Add.TabIndex = 25
        Me.chkEDI_VIB_Add.Text = "Editer Vibrato"
        Me.chkEDI_VIB_Add.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(132, 200)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(213, 12)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "・・・全NoteのDYNにUPカーブを設定します。"
        '
        'chkDYN_UP_Add
        '
        Me.chkDYN_UP_Add.AutoSize = True
        Me.chkDYN_UP_Add.Location = New System.Drawing.Point(32, 199)
        Me.chkDYN_UP_Add.Name = "chkDYN_UP_Add"
        Me.chkDYN_UP_Add.Size = New System.Drawing.Size(66, 16)
        Me.chkDYN_UP_Add.TabIndex = 23
        Me.chkDYN_UP_Add.Text = "DYN UP"
        Me.chkDYN_UP_Add.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkPHRASE_FIRST_LAST_Add)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.txtDYN_CHG_LAST_VAL)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.txtACCENT_MERO_LAST)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtDYN_CHG_FIRST_VAL)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.txtACCENT_MERO_FIRST)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 348)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(547, 132)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        '
        'chkPHRASE_FIRST_LAST_Add
        '
        Me.chkPHRASE_FIRST_LAST_Add.AutoSize = True
        Me.chkPHRASE_FIRST_LAST_Add.Location = New System.Drawing.Point(26, 16)
        Me.chkPHRASE_FIRST_LAST_Add.Name = "chkPHRASE_FIRST_LAST_Add"
        Me.chkPHRASE_FIRST_LAST_Add.Size = New System.Drawing.Size(109, 16)
        Me.chkPHRASE_FIRST_LAST_Add.TabIndex = 32
        Me.chkPHRASE_FIRST_LAST_Add.Text = "フレーズNote設定"
        Me.chkPHRASE_FIRST_LAST_Add.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(139, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(227, 12)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "・・・フレーズの先頭・最後のNote設定をします。"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(235, 102)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 12)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "DYN増減値"
        '
        'txtDYN_CHG_LAST_VAL
        '
        Me.txtDYN_CHG_LAST_VAL.Location = New System.Drawing.Point(305, 100)
        Me.txtDYN_CHG_LAST_VAL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.txtDYN_CHG_LAST_VAL.Minimum = New Decimal(New Integer() {127, 0, 0, -2147483648})
        Me.txtDYN_CHG_LAST_VAL.Name = "txtDYN_CHG_LAST_VAL"
        Me.txtDYN_CHG_LAST_VAL.Size = New System.Drawing.Size(51, 19)
        Me.txtDYN_CHG_LAST_VAL.TabIndex = 30
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(83, 102)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 12)
        Me.Label18.TabIndex = 29
        Me.Label18.Text = "アクセント"
        '
        'txtACCENT_MERO_LAST
        '
        Me.txtACCENT_MERO_LAST.Location = New System.Drawing.Point(141, 100)
        Me.txtACCENT_MERO_LAST.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.txtACCENT_MERO_LAST.Name = "txtACCENT_MERO_LAST"
        Me.txtACCENT_MERO_LAST.Size = New System.Drawing.Size(51, 19)
        Me.txtACCENT_MERO_LAST.TabIndex = 28
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(63, 81)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(306, 12)
        Me.Label19.TabIndex = 27
        Me.Label19.Text = "■フレーズの最終Noteに次の設定をします。（休符直前のNote）"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(235, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 12)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "DYN増減値"
        '
        'txtDYN_CHG_FIRST_VAL
        '
        Me.txtDYN_CHG_FIRST_VAL.Location = New System.Drawing.Point(305, 54)
        Me.txtDYN_CHG_FIRST_VAL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.txtDYN_CHG_FIRST_VAL.Minimum = New Decimal(New Integer() {127, 0, 0, -2147483648})
        Me.txtDYN_CHG_FIRST_VAL.Name = "txtDYN_CHG_FIRST_VAL"
        Me.txtDYN_CHG_FIRST_VAL.Size = New System.Drawing.Size(51, 19)
        Me.txtDYN_CHG_FIRST_VAL.TabIndex = 25
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(83, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 12)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "アクセント"
        '
        'txtACCENT_MERO_FIRST
        '
        Me.txtACCENT_MERO_FIRST.Location = New System.Drawing.Point(141, 54)
        Me.txtACCENT_MERO_FIRST.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.txtACCENT_MERO_FIRST.Name = "txtACCENT_MERO_FIRST"
        Me.txtACCENT_MERO_FIRST.Size = New System.Drawing.Size(51, 19)
        Me.txtACCENT_MERO_FIRST.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(63, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(306, 12)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "■フレーズの先頭Noteに次の設定をします。（休符直後のNote）"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txtPIT_VIB_Y2_SHORT)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtPIT_VIB_Y2_LONG)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.chkPIT_VIB_Add)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(546, 124)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Vibrato設定"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(449, 93)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 12)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "(2～10) 推奨:4"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(449, 68)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(79, 12)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "(2～16) 推奨:4"
        '
        'txtPIT_VIB_Y2_SHORT
        '
        Me.txtPIT_VIB_Y2_SHORT.Location = New System.Drawing.Point(413, 91)
        Me.txtPIT_VIB_Y2_SHORT.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtPIT_VIB_Y2_SHORT.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.txtPIT_VIB_Y2_SHORT.Name = "txtPIT_VIB_Y2_SHORT"
        Me.txtPIT_VIB_Y2_SHORT.Size = New System.Drawing.Size(36, 19)
        Me.txtPIT_VIB_Y2_SHORT.TabIndex = 22
        Me.txtPIT_VIB_Y2_SHORT.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(360, 93)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 12)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "--> 深さ"
        '
        'txtPIT_VIB_Y2_LONG
        '
        Me.txtPIT_VIB_Y2_LONG.Location = New System.Drawing.Point(413, 66)
        Me.txtPIT_VIB_Y2_LONG.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.txtPIT_VIB_Y2_LONG.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.txtPIT_VIB_Y2_LONG.Name = "txtPIT_VIB_Y2_LONG"
        Me.txtPIT_VIB_Y2_LONG.Size = New System.Drawing.Size(36, 19)
        Me.txtPIT_VIB_Y2_LONG.TabIndex = 20
        Me.txtPIT_VIB_Y2_LONG.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(360, 68)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(47, 12)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "--> 深さ"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(39, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(342, 48)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "■NOTE幅 120Tick(16分音符)以上 のNoteにビブラートを設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    →   720Tick以" & _
    "上 のNoteには大き目のビブラート設定をします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   " & _
    " →   720Tick未満 のNoteには小さ目のビブラート設定をします。"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(127, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(277, 12)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "・・・Vibrato用のPIT ・DYNにビブラート曲線を設定します。"
        '
        'chkPIT_VIB_Add
        '
        Me.chkPIT_VIB_Add.AutoSize = True
        Me.chkPIT_VIB_Add.Location = New System.Drawing.Point(26, 25)
        Me.chkPIT_VIB_Add.Name = "chkPIT_VIB_Add"
        Me.chkPIT_VIB_Add.Size = New System.Drawing.Size(86, 16)
        Me.chkPIT_VIB_Add.TabIndex = 13
        Me.chkPIT_VIB_Add.Text = "PIT　Vibrato"
        Me.chkPIT_VIB_Add.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(126, 18)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(196, 12)
        Me.Label23.TabIndex = 35
        Me.Label23.Text = "・・・選択範囲の先頭の値を設定します。"
        '
        'SetConfig
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(583, 548)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定 Ver 1.03"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.txtPOR_UP_VAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPOR_DN_VAL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.txtPBS_VAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDYN_DEF_VAL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.txtDYN_CHG_LAST_VAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtACCENT_MERO_LAST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDYN_CHG_FIRST_VAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtACCENT_MERO_FIRST, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.txtPIT_VIB_Y2_SHORT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPIT_VIB_Y2_LONG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents chkPIT_UP_Add As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnInitBack As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkPIT_VIB_Add As System.Windows.Forms.CheckBox
    Friend WithEvents txtPIT_VIB_Y2_LONG As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtPIT_VIB_Y2_SHORT As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtDYN_CHG_LAST_VAL As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtACCENT_MERO_LAST As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtDYN_CHG_FIRST_VAL As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtACCENT_MERO_FIRST As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkDYN_UP_Add As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents chkEDI_VIB_Add As System.Windows.Forms.CheckBox
    Friend WithEvents chkPHRASE_FIRST_LAST_Add As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPOR_Add As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPOR_UP_VAL As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPOR_DN_VAL As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDEFAULT_VAL_Add As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPBS_VAL As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDYN_DEF_VAL As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnAllCheckOff As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label

End Class
