' A settings dialog that loads an XML configuration file from the working directory into _Conf,
' shows its add-on flags as check boxes and its numeric settings as value controls, and on OK
' copies the controls back, rewrites the file and reads it again. The OK and Cancel buttons each
' record the outcome as "true" or "false" in a temporary file before closing, and OK then ends the
' process. Two vibrato check boxes are kept mutually exclusive, and two buttons clear the check
' boxes or restore built-in defaults.
Imports PelvaRex.Serial
Imports VocaSubConf.CalsaLix

Public Class SetConfig

    ''' <summary>
    ''' Set in Load and replaced after each save, so WrtConfig depends on Load having run first.
    ''' </summary>
    Private _Conf As Xsd.VocaSub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' WrtConfig ends the process itself on failure, so the true result is written only after a
        ' successful save.
        WrtConfig()
        WrtOkRes(True)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The End statement after Close stops the whole application at once.
        Me.Close()
        End
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        WrtOkRes(False)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SetConfig_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        'VocaSub.conf読込み
        Dim Ser As New Serialize
        ' Settings are read once here; edits stay in the controls until OK copies them back.
        _Conf = Ser.DeSerialize(Of Xsd.VocaSub)(".\VocaSub.conf", Nothing)

        '読込み値を描画
        chkPIT_UP_Add.Checked = _Conf.AddOn.PIT_UP_Add
        chkDYN_UP_Add.Checked = _Conf.AddOn.DYN_UP_Add
        chkPIT_VIB_Add.Checked = _Conf.AddOn.PIT_VIB_Add
        chkEDI_VIB_Add.Checked = _Conf.AddOn.EDI_VIB_Add
        chkPOR_Add.Checked = _Conf.AddOn.POR_Add
        chkDEFAULT_VAL_Add.Checked = _Conf.AddOn.DEFAULT_VAL_Add
        chkPHRASE_FIRST_LAST_Add.Checked = _Conf.AddOn.PHRASE_FIRST_LAST_Add

        txtDYN_DEF_VAL.Value = _Conf.SetVal.DYN_DEF_VAL
        txtPBS_VAL.Value = _Conf.SetVal.PBS_VAL
        txtPOR_UP_VAL.Value = _Conf.SetVal.POR_UP_VAL
        txtPOR_DN_VAL.Value = _Conf.SetVal.POR_DN_VAL
        txtACCENT_MERO_FIRST.Value = _Conf.SetVal.ACCENT_MERO_FIRST
        txtACCENT_MERO_LAST.Value = _Conf.SetVal.ACCENT_MERO_LAST
        txtDYN_CHG_FIRST_VAL.Value = _Conf.SetVal.DYN_CHG_FIRST_VAL
        txtDYN_CHG_LAST_VAL.Value = _Conf.SetVal.DYN_CHG_LAST_VAL
        txtPIT_VIB_Y2_LONG.Value = _Conf.SetVal.PIT_VIB_Y2_LONG
        txtPIT_VIB_Y2_SHORT.Value = _Conf.SetVal.PIT_VIB_Y2_SHORT
        ' Keeps the dialog in front of other windows when it opens.
        Me.TopMost = True
        Me.BringToFront()
    End Sub

    Public Function WrtConfig()

        Try

            'データセット
            _Conf.AddOn.PIT_UP_Add = chkPIT_UP_Add.Checked
            _Conf.AddOn.DYN_UP_Add = chkDYN_UP_Add.Checked
            _Conf.AddOn.PIT_VIB_Add = chkPIT_VIB_Add.Checked
            _Conf.AddOn.EDI_VIB_Add = chkEDI_VIB_Add.Checked
            _Conf.AddOn.POR_Add = chkPOR_Add.Checked
            _Conf.AddOn.DEFAULT_VAL_Add = chkDEFAULT_VAL_Add.Checked
            _Conf.AddOn.PHRASE_FIRST_LAST_Add = chkPHRASE_FIRST_LAST_Add.Checked

            ' CType to Byte raises OverflowException for values outside 0 to 255, and any such
            ' exception goes to the Catch below.
            _Conf.SetVal.DYN_DEF_VAL = CType(txtDYN_DEF_VAL.Value, Byte)
            _Conf.SetVal.PBS_VAL = CType(txtPBS_VAL.Value, Byte)
            _Conf.SetVal.POR_UP_VAL = CType(txtPOR_UP_VAL.Value, Byte)
            _Conf.SetVal.POR_DN_VAL = CType(txtPOR_DN_VAL.Value, Byte)
            _Conf.SetVal.ACCENT_MERO_FIRST = CType(txtACCENT_MERO_FIRST.Value, Byte)
            _Conf.SetVal.ACCENT_MERO_LAST = CType(txtACCENT_MERO_LAST.Value, Byte)
            ' These two use SByte (-128 to 127) because their defaults are negative, e.g. -10 and
            ' -20.
            _Conf.SetVal.DYN_CHG_FIRST_VAL = CType(txtDYN_CHG_FIRST_VAL.Value, SByte)
            _Conf.SetVal.DYN_CHG_LAST_VAL = CType(txtDYN_CHG_LAST_VAL.Value, SByte)
            _Conf.SetVal.PIT_VIB_Y2_LONG = CType(txtPIT_VIB_Y2_LONG.Value, Byte)
            _Conf.SetVal.PIT_VIB_Y2_SHORT = CType(txtPIT_VIB_Y2_SHORT.Value, Byte)
            ''VocaSub.conf書込み
            Serialize(_Conf, ".\VocaSub.conf")

            'VocaSub.conf再読込み
            Dim Ser As New Serialize
            ' Reading back makes _Conf match the file exactly as written.
            _Conf = Ser.DeSerialize(Of Xsd.VocaSub)(".\VocaSub.conf", Nothing)

        Catch ex As Exception
            ' Any failure in copying, writing or rereading is shown as its message text before the
            ' program stops.
            MsgBox(ex.Message)
            End
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Clears only the check boxes; numeric values are left as they are.
    ''' </summary>
    Private Sub btnAllCheckOff_Click(sender As Object, e As EventArgs) Handles btnAllCheckOff.Click
        chkPIT_UP_Add.Checked = False
        chkDYN_UP_Add.Checked = False
        chkPIT_VIB_Add.Checked = False
        chkEDI_VIB_Add.Checked = False
        chkPOR_Add.Checked = False
        chkDEFAULT_VAL_Add.Checked = False
        chkPHRASE_FIRST_LAST_Add.Checked = False
    End Sub

    ''' <summary>
    ''' Restores defaults in the controls only; nothing is saved until OK. EDI_VIB stays off because
    ''' it cannot be on together with PIT_VIB.
    ''' </summary>
    Private Sub btnInitBack_Click(sender As Object, e As EventArgs) Handles btnInitBack.Click
        chkPIT_UP_Add.Checked = True
        chkDYN_UP_Add.Checked = True
        chkPIT_VIB_Add.Checked = True
        chkEDI_VIB_Add.Checked = False
        chkPOR_Add.Checked = True
        chkDEFAULT_VAL_Add.Checked = True
        chkPHRASE_FIRST_LAST_Add.Checked = True

        txtDYN_DEF_VAL.Value = 100  'DYNデフォルト値
        txtPBS_VAL.Value = 4        'PBS基本値
        txtPOR_UP_VAL.Value = 73    '音程アップ時PORTAMENT値
        txtPOR_DN_VAL.Value = 38    '音程ダウン時PORTAMENT値
        txtACCENT_MERO_FIRST.Value = 50	'無音カラフレ－ズ先頭ノート処理アクセント値
        txtACCENT_MERO_LAST.Value = 0   '前フレーズ区間処理アクセント値
        txtDYN_CHG_FIRST_VAL.Value = -10	'無音カラフレ－ズ先頭ノート処理DYN増減値
        txtDYN_CHG_LAST_VAL.Value = -20	'前フレーズ区間処理DYN増減値
        txtPIT_VIB_Y2_LONG.Value = 4	'通常Note幅ビブラート深さ
        txtPIT_VIB_Y2_SHORT.Value = 4	'短Note幅ビブラート深さ

    End Sub

    Public Sub WrtOkRes(pRes As Boolean)
        ' Lowercasing Boolean.ToString makes the file hold exactly "true" or "false", replacing
        ' any earlier content.
        System.IO.File.WriteAllText(".\VocaSubConf.tmp", pRes.ToString.ToLower)
    End Sub

    Public Sub Serialize(ByVal pObj As Object, ByVal pXmlPath As String)
        ' Built from the runtime type of pObj, so any serializable object can be written.
        Dim xs As New System.Xml.Serialization.XmlSerializer(pObj.GetType)

        Try
            Dim UTF8n As New System.Text.UTF8Encoding()
            ' False overwrites the file; a parameterless UTF8Encoding writes no byte order mark.
            Dim sw As New System.IO.StreamWriter(pXmlPath, False, UTF8n)
            xs.Serialize(sw, pObj)
            sw.Close()
        Catch ex As Exception
            ' WrtConfig reports the failure and ends without writing the OK flag.
            Throw
        End Try
        xs = Nothing
    End Sub

    Private Sub chkPIT_VIB_Add_CheckedChanged(sender As Object, e As EventArgs) Handles chkPIT_VIB_Add.CheckedChanged
        '片側のチェックをONにした場合、もう片方を連動OFFにする
        If chkPIT_VIB_Add.Checked = True Then
            ' Unchecking the other box fires its handler, but that one acts only when its box
            ' turns on, so the handlers do not loop.
            If chkEDI_VIB_Add.Checked = True Then
                chkEDI_VIB_Add.Checked = False
            End If
        End If
    End Sub

    Private Sub chkEDI_VIB_Add_CheckedChanged(sender As Object, e As EventArgs) Handles chkEDI_VIB_Add.CheckedChanged
        '片側のチェックをONにした場合、もう片方を連動OFFにする
        If chkEDI_VIB_Add.Checked = True Then
            ' Mirror of the PIT_VIB handler, with the same guard against looping.
            If chkPIT_VIB_Add.Checked = True Then
                chkPIT_VIB_Add.Checked = False
            End If
        End If
    End Sub
End Class
