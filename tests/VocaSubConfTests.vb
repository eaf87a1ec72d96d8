Imports VocaSubConf.CalsaLix.Xsd

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The settings dialog, run in a folder of its own that holds a copy of the shipped VocaSub.conf.
''' </summary>
Public Class VocaSubConfTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder, because xUnit makes a new instance of the class for every
    ''' test; DisableTestParallelization keeps the current-directory changes of different tests from
    ''' overlapping.
    ''' </summary>
    Private ReadOnly _Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    Private ReadOnly _Form As VocaSubConf.SetConfig

    ''' <summary>
    ''' The order matters: the file is copied and the current directory moved before the form is
    ''' created, so the relative names used here ("VocaSub.conf" and "VocaSubConf.tmp") resolve
    ''' inside _Dir.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(_Dir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VocaSub.conf"), Path.Combine(_Dir, "VocaSub.conf"))
        Environment.CurrentDirectory = _Dir
        _Form = New VocaSubConf.SetConfig
        _Form.Show()
    End Sub

    ''' <summary>
    ''' The form is disposed first, and the current directory moved out of _Dir, before the folder
    ''' is deleted recursively.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _Form.Dispose()
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(_Dir, True)
    End Sub

    ''' <summary>
    ''' Passing True searches nested containers too. Taking element 0 throws when no control has
    ''' that name, and CType throws when the control is of another type.
    ''' </summary>
    Private Function Find(Of T As Control)(ByVal name As String) As T
        Return CType(_Form.Controls.Find(name, True)(0), T)
    End Function

    Private Function Checked(ByVal name As String) As Boolean
        Return Find(Of CheckBox)(name).Checked
    End Function

    Private Function Value(ByVal name As String) As Decimal
        Return Find(Of NumericUpDown)(name).Value
    End Function

    ''' <summary>
    ''' The path is relative, so this reads the copy in the current directory, _Dir.
    ''' </summary>
    Private Function ReadConf() As VocaSub
        Return New PelvaRex.Serial.Serialize().DeSerialize(Of VocaSub)("VocaSub.conf", Nothing)
    End Function

    <Fact>
    Public Sub Opens_showing_the_switches_and_values_of_the_file()
        ' These expected states and numbers are the ones stored in the shipped VocaSub.conf that
        ' the constructor copied.
        Assert.True(Checked("chkPIT_VIB_Add"))
        Assert.False(Checked("chkEDI_VIB_Add"))
        Assert.True(Checked("chkPHRASE_FIRST_LAST_Add"))
        Assert.Equal(73D, Value("txtPOR_UP_VAL"))
        Assert.Equal(-20D, Value("txtDYN_CHG_LAST_VAL"))
    End Sub

    <Fact>
    Public Sub Ok_saves_the_edited_values_and_writes_true()
        Find(Of CheckBox)("chkPOR_Add").Checked = False
        Find(Of NumericUpDown)("txtDYN_CHG_FIRST_VAL").Value = -100
        Find(Of NumericUpDown)("txtPBS_VAL").Value = 12
        ' The OK path is driven by calling its two steps directly: save the settings, then write
        ' the result file.
        _Form.WrtConfig()
        _Form.WrtOkRes(True)

        Dim conf As VocaSub = ReadConf()
        Assert.False(conf.AddOn.POR_Add)
        Assert.True(conf.AddOn.PIT_UP_Add)
        ' CSByte and CByte match the types of these two settings, since Assert.Equal compares
        ' values of the same type.
        Assert.Equal(CSByte(-100), conf.SetVal.DYN_CHG_FIRST_VAL)
        Assert.Equal(CByte(12), conf.SetVal.PBS_VAL)
        Assert.Equal("true", File.ReadAllText("VocaSubConf.tmp"))
        ' A save that fails reaches WrtConfig, which reports it and ends the program.
        Assert.ThrowsAny(Of Exception)(Sub() _Form.Serialize(conf, Path.Combine(_Dir, "none", "VocaSub.conf")))
    End Sub

    <Fact>
    Public Sub Cancel_writes_false_and_leaves_the_file()
        ' The text is taken before the edit, so the last assert shows that Cancel wrote nothing
        ' back to the file.
        Dim before As String = File.ReadAllText("VocaSub.conf")
        Find(Of CheckBox)("chkPOR_Add").Checked = False
        Find(Of Button)("Cancel_Button").PerformClick()
        Assert.Equal("false", File.ReadAllText("VocaSubConf.tmp"))
        Assert.Equal(before, File.ReadAllText("VocaSub.conf"))
    End Sub

    <Fact>
    Public Sub All_check_off_clears_the_switches_and_keeps_the_values()
        Find(Of Button)("btnAllCheckOff").PerformClick()
        For Each name As String In {"chkPIT_UP_Add", "chkDYN_UP_Add", "chkPIT_VIB_Add", "chkEDI_VIB_Add", "chkPOR_Add", "chkDEFAULT_VAL_Add", "chkPHRASE_FIRST_LAST_Add"}
            Assert.False(Checked(name), name)
        Next
        ' 100 is the value in the shipped file, kept while all switches go off.
        Assert.Equal(100D, Value("txtDYN_DEF_VAL"))
    End Sub

    <Fact>
    Public Sub Init_back_restores_the_defaults()
        Find(Of Button)("btnAllCheckOff").PerformClick()
        Find(Of CheckBox)("chkEDI_VIB_Add").Checked = True
        ' A switch and two values are changed away from their defaults before the reset, so the
        ' asserts that follow show btnInitBack restoring them.
        Find(Of NumericUpDown)("txtACCENT_MERO_FIRST").Value = 7
        Find(Of NumericUpDown)("txtPIT_VIB_Y2_SHORT").Value = 9
        Find(Of Button)("btnInitBack").PerformClick()
        Assert.True(Checked("chkPIT_VIB_Add"))
        Assert.False(Checked("chkEDI_VIB_Add"))
        Assert.True(Checked("chkDEFAULT_VAL_Add"))
        Assert.Equal(50D, Value("txtACCENT_MERO_FIRST"))
        Assert.Equal(4D, Value("txtPIT_VIB_Y2_SHORT"))
    End Sub

    <Fact>
    Public Sub Pit_and_edi_vibrato_exclude_each_other()
        ' Checking either vibrato box clears the other, in both directions.
        Find(Of CheckBox)("chkEDI_VIB_Add").Checked = True
        Assert.False(Checked("chkPIT_VIB_Add"))
        Find(Of CheckBox)("chkPIT_VIB_Add").Checked = True
        Assert.False(Checked("chkEDI_VIB_Add"))
    End Sub
End Class
