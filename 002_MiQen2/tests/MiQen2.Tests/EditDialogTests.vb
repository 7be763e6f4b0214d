Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The settings edit dialogs, run from the settings grid through Obrazec.ShowEditForm; the
''' memory-read status, the groups of my devices, and the PropertyGrid converters of
''' objPropertiesRS.
''' </summary>
Public Class EditDialogTests
    Implements IDisposable

    Private ReadOnly Speeds() As String = xb_Deklaracije.CommSpeeds
    Private Instrument As Process

    ''' <summary>
    ''' The shipped MX350 settings, opened as File › Open reads a .msf holding these registers:
    ''' E_MaxDem 15 min thermal, D_Options on/off/on, Q_Limit +5 %/-5 %, K_Adr_IP 192.168.0.1,
    ''' KP_Delay 30 s.
    ''' </summary>
    Public Sub New()
        TestSetup.LoadOnce()
        Dim FileName As String = DataFileTests.TempFile("Edit.msf")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FileName))
        IO.File.WriteAllLines(FileName, {"[Main]", "Version=1.00", "Type=MX350", "[Settings]", "40151=000F0001", "40135=000100000001", "40620=01F401F4", "40121=C0A80001", "40134=001E"})
        MySettings.OpenSettings("MX350", FileName, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The editor hidden, as the program hides it before it clears the grid, and the focus
        ' given to the grid: the window is activated again with its focus on a shown control.
        With MiQen2.My.MyProject.Forms.frmNastavitve
            .HideEditControls()
            .ActiveControl = .Grid1
            .Grid1.Rows.Clear()
        End With
        xb_Deklaracije.CommSpeeds = Speeds
        BrFlag = 0
        If Instrument IsNot Nothing AndAlso Not Instrument.HasExited Then Instrument.Kill()
    End Sub

    ''' <summary>
    ''' The settings of the instrument stand-in, read as File › Read settings reads them.
    ''' </summary>
    Private Sub ReadFromInstrument()
        Instrument = StartInstrument()
        LastPasswordTime = Date.MinValue
        RefreshCommunication("ReadSettings", False)
        Assert.Equal("MX350", MySettings.Info.DeviceTypeOM)
    End Sub

    ''' <summary>
    ''' Run opens Dialog modally; Act runs once it is up and ends by pressing a button. An
    ''' exception in Act closes the dialog and is thrown here.
    ''' </summary>
    Private Shared Sub WhenShown(ByVal Dialog As Form, ByVal Act As Action, ByVal Run As Action)
        Dim Failure As Exception = Nothing
        ' Shown comes only at a form's first showing, and the program's dialogs are shown again
        ' and again; Act is posted from VisibleChanged so it runs with the dialog up.
        Dim Handler As EventHandler = Sub()
                                          If Not Dialog.Visible Then Exit Sub
                                          Dialog.BeginInvoke(Sub()
                                                                 Try
                                                                     Act()
                                                                 Catch ex As Exception
                                                                     Failure = ex
                                                                     Dialog.Close()
                                                                 End Try
                                                             End Sub)
                                      End Sub
        AddHandler Dialog.VisibleChanged, Handler
        Try
            Run()
        Finally
            RemoveHandler Dialog.VisibleChanged, Handler
        End Try
        If Failure IsNot Nothing Then Throw New Exception("in the dialog", Failure)
    End Sub

    ''' <summary>
    ''' The settings grid's edit button: a current row for Key in frmNastavitve.Grid1 and
    ''' Obrazec.ShowEditForm on it, which opens the dialog the setting's EditControl names (the
    ''' program's shared instance) and after OK shows the decoded new value in the row. Returns
    ''' that text.
    ''' </summary>
    Private Shared Function EditInGrid(ByVal Key As String, ByVal Dialog As Form, ByVal Act As Action) As String
        Dim Grid As DataGridView = MiQen2.My.MyProject.Forms.frmNastavitve.Grid1
        Grid.Rows.Clear()
        Dim Row As Integer = Grid.Rows.Add(Key, MySettings.Settings(Key).Text)
        Grid.Rows(Row).Tag = Key
        Grid.CurrentCell = Grid.Rows(Row).Cells(1)
        WhenShown(Dialog, Act, Sub() Obrazec.ShowEditForm(Row))
        Return CStr(Grid.Rows(Row).Cells(1).Value)
    End Function

    Private Shared Sub SelectKey(ByVal Combo As ComboBox, ByVal Key As String)
        Combo.SelectedItem = Combo.Items.Cast(Of ComboItem).First(Function(it) CStr(it.Key) = Key)
    End Sub

#Region "Settings edit dialogs"

    <Fact>
    Public Sub EditMaxDemandWritesPeriodAndModeToTwoRegisters()
        ' MaxDem7: register 1 the period in minutes, register 2 the mode.
        Dim Sett = MySettings.Settings("E_MaxDem")
        Dim Dialog = MiQen2.My.MyProject.Forms.EditMaxDemand
        Dim Shown As String = ""

        Dim Text = EditInGrid("E_MaxDem", Dialog, Sub()
                                                      Shown = Dialog.Combo1.SelectedItem.Key & "/" & Dialog.UpDown2.Value & "/" & Dialog.UpDown1.Visible
                                                      SelectKey(Dialog.Combo1, "2")
                                                      Dialog.UpDown1.Value = 4
                                                      Dialog.UpDown2.Value = 30
                                                      Dialog.OK_Button.PerformClick()
                                                  End Sub)

        Assert.Equal("1/15/False", Shown)
        Assert.Equal("30", Sett.Reg("1").New_ValueDec)
        Assert.Equal("4", Sett.Reg("2").New_ValueDec)
        Assert.StartsWith(MySMA.ComboSettings("cbx_MaxDem")("2").Text & ": 4, 30 ", Text)
    End Sub

    <Fact>
    Public Sub CancelLeavesTheSettingAsItWas()
        Dim Dialog = MiQen2.My.MyProject.Forms.EditMaxDemand

        EditInGrid("E_MaxDem", Dialog, Sub()
                                           Dialog.UpDown2.Value = 30
                                           Dialog.Cancel_Button.PerformClick()
                                       End Sub)

        Assert.False(MySettings.Settings("E_MaxDem").IsChanged())
    End Sub

    <Fact>
    Public Sub EditCombo3WritesThreeRegistersChosenFromTheSettingsList()
        Dim Sett = MySettings.Settings("D_Options")
        Dim Dialog = MiQen2.My.MyProject.Forms.EditCombo3
        Dim Shown As String = ""
        Dim OnOff = MySMA.ComboSettings("cbx_OnOff")

        EditInGrid("D_Options", Dialog, Sub()
                                            Shown = Dialog.Combo1.Text & Dialog.Combo2.Text & Dialog.Combo3.Text
                                            SelectKey(Dialog.Combo1, "0")
                                            SelectKey(Dialog.Combo2, "1")
                                            Dialog.OK_Button.PerformClick()
                                        End Sub)

        Assert.Equal(OnOff("1").Text & OnOff("0").Text & OnOff("1").Text, Shown)
        Assert.Equal(New String() {"0", "1", "1"}, {Sett.Reg("1").New_ValueDec, Sett.Reg("2").New_ValueDec, Sett.Reg("3").New_ValueDec})
    End Sub

    <Fact>
    Public Sub EditTextTextWritesBothLimitsInHundredthsOfAPercent()
        Dim Sett = MySettings.Settings("Q_Limit")
        Dim Dialog = MiQen2.My.MyProject.Forms.EditTextText
        Dim Shown As String = ""

        Dim Text = EditInGrid("Q_Limit", Dialog, Sub()
                                                     Shown = Dialog.Text1.Text & "/" & Dialog.Text2.Text
                                                     Dialog.Text1.Text = "10"
                                                     Dialog.Text2.Text = "3"
                                                     Dialog.OK_Button.PerformClick()
                                                 End Sub)

        Assert.Equal("5/5", Shown)
        Assert.Equal("1000", Sett.Reg("1").New_ValueDec)
        Assert.Equal("300", Sett.Reg("2").New_ValueDec)
        Assert.StartsWith("+10%/-3", Text)
    End Sub

    <Fact>
    Public Sub EditIpAddressWritesTheAddressOfTheSettingNode()
        Dim Sett = MySettings.Settings("K_Adr_IP")
        Dim Dialog = MiQen2.My.MyProject.Forms.editIpAddress
        Dim Shown As String = ""

        Dim Text = EditInGrid("K_Adr_IP", Dialog, Sub()
                                                      Shown = Dialog.cmbIP.Text
                                                      Dialog.cmbIP.Text = "10.0.0.7"
                                                      Dialog.OK_Button.PerformClick()
                                                  End Sub)

        Assert.Equal("192.168.0.1", Shown)
        Assert.Equal("0A000007", Sett.Reg("1").New_ValueHex & Sett.Reg("2").New_ValueHex)
        Assert.Equal("10.0.0.7", Text)
        ' Taken over by Load, so the next opening from the device search assigns by MAC.
        Assert.Equal("", Dialog.SettKey)
    End Sub

#End Region

#Region "Settings edit dialogs over the instrument"

    <Fact>
    Public Sub EditDateTimeWritesTheEnteredDateAndTime()
        ReadFromInstrument()
        Dim Sett = MySettings.Settings("S_DateTime")
        Dim Dialog = MiQen2.My.MyProject.Forms.EditDateTime
        Dim Shown As Boolean

        EditInGrid("S_DateTime", Dialog, Sub()
                                             ' As read, the clock is left as it is.
                                             Shown = Dialog.Option1.Checked
                                             Dialog.Option2.Checked = True
                                             Dialog.Date1.Value = New Date(2026, 3, 5)
                                             Dialog.Time1.Value = New Date(2026, 1, 1, 8, 9, 10)
                                             Dialog.OK_Button.PerformClick()
                                         End Sub)

        Assert.True(Shown)
        ' T9 time (seconds; minutes and hours), then T10 date (day and month; year).
        Assert.Equal("0010 0908 0503 2026", String.Join(" ", Sett.Reg("1").New_ValueHex, Sett.Reg("2").New_ValueHex, Sett.Reg("3").New_ValueHex, Sett.Reg("4").New_ValueDec))
    End Sub

    ''' <summary>
    ''' The instrument's division (blocks of 256 bytes): A 36, B 0, anomalies 8, quality reports
    ''' 60, alarms 64; the first two and the alarms share the 25 kB left of its 42 kB. Recorder A's
    ''' 756 records at its 15-minute interval last 189 h.
    ''' </summary>
    <Fact>
    Public Sub EditMemoryDivisionShowsTheInstrumentsDivisionAndWritesANewOne()
        ReadFromInstrument()
        Dim Sett = MySettings.Settings("M_Div")
        Dim Dialog = MiQen2.My.MyProject.Forms.EditMemoryDivision
        Dim Shown As String = ""

        EditInGrid("M_Div", Dialog, Sub()
                                        Shown = Dialog.lblMemorySize.Text & ": " & String.Join(" ", Dialog.Grid1.Rows.Cast(Of DataGridViewRow).Select(Function(R) R.Cells(1).Value & "%/" & R.Cells(2).Value & "/" & R.Cells(4).Value))
                                        ' Recorder A's share, the spinner's first place; B takes the rest.
                                        Dialog.UpDown1.Value = 30
                                        Dialog.OK_Button.PerformClick()
                                    End Sub)

        Assert.Equal("25 kB: 36%/36/7 d, 21 h 0%/0/0 h 64%/64/-", Shown)
        Assert.Equal({"30", "6", "8", "60", "64"}, Enumerable.Range(1, 5).Select(Function(i) CStr(Sett.Reg(CStr(i)).New_ValueDec)).ToArray())
    End Sub

    <Fact>
    Public Sub ConnectionListOffersTheFiveConnectionsWithTheInstrumentsOwnSelected()
        ReadFromInstrument()

        With MiQen2.My.MyProject.Forms.frmNastavitve
            .SettingGridLoad("Connect")
            .Grid1.CurrentCell = .Grid1.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Tag) = "C_Connect").Cells(1)

            Assert.Equal(CType(MySMA.ComboSettings("cbx_Connect"), Dictionary(Of String, ComboItem)).Values.Select(Function(Item) Item.Text), .EditCmb.Items.Cast(Of ComboItem).Select(Function(Item) Item.Text))
            Assert.Equal("5", CStr(CType(.EditCmb.SelectedItem, ComboItem).Key))
        End With
    End Sub

    ''' <summary>
    ''' A 'CmbTxt' row: its list offers the suggestions and it takes a typed value, checked
    ''' against the setting's Min and Max when focus goes back to the grid, as Enter does.
    ''' </summary>
    <Fact>
    Public Sub TypedValueListOffersSuggestionsAndRefusesAValueOutOfRange()
        ReadFromInstrument()
        BringToFrontAsAUser(MiQen2.My.MyProject.Forms.MDIForm1.cmdSettings)
        With MiQen2.My.MyProject.Forms.frmNastavitve
            .SettingGridLoad("Connect")
            .Grid1.CurrentCell = .Grid1.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Tag) = "C_V_Sec").Cells(1)
            Assert.Equal({"57", "63", "100", "110", "230", "400"}, .EditCmbText.Items.Cast(Of String))

            .EditCmbText.Focus()
            .EditCmbText.Text = "120"
            .Grid1.Focus()
            Assert.Equal("120", MySettings.Settings("C_V_Sec").Reg(1).New_ValueDec)
            Assert.Equal("120", .Grid1.CurrentRow.Cells(1).Value)

            .EditCmbText.Focus()
            .EditCmbText.Text = "600"
            Assert.Contains("500", AnswerMessageBox(Sub() .Grid1.Focus()))
            Assert.Equal("120", MySettings.Settings("C_V_Sec").Reg(1).New_ValueDec)
        End With
    End Sub

    <Fact>
    Public Sub PushButtonDelayRowShowsTheDelayInSeconds()
        Assert.Equal("Delay: 30 s", MySettings.Settings("KP_Delay").Text)
    End Sub

    <Fact>
    Public Sub EditAnalogueInputListsTheSensorsOfTheInputsType()
        ReadFromInstrument()
        Dim Dialog = MiQen2.My.MyProject.Forms.EditAnalogueInput
        Dim Sensors As String() = Nothing

        EditInGrid("O_Ain2_Fun", Dialog, Sub()
                                             Sensors = Dialog.cmbSenzor.Items.Cast(Of ComboItem).Select(Function(Item) Item.Text).ToArray()
                                             Dialog.Cancel_Button.PerformClick()
                                         End Sub)

        ' The instrument's input 2 measures current.
        Assert.Equal(CType(MySMA.ComboSettings("cbx_AnInCur"), Dictionary(Of String, ComboItem)).Values.Select(Function(Item) Item.Text), Sensors)
    End Sub

    ''' <summary>
    ''' Each Load parks its chart below the client area; Mono raises no Activated for a dialog.
    ''' </summary>
    <Fact>
    Public Sub ChartDialogsShowTheirChartWithinTheClientArea()
        ReadFromInstrument()
        ' New windows: under the test runner Mono raises no Shown again for a dialog that another
        ' test closed before its Shown.
        With MiQen2.My.MyProject.Forms
            .EditAnalogueOutput = Nothing : .EditAnalogueInput = Nothing : .EditMemoryDivision = Nothing
        End With
        Dim ChartShown = Function(Key As String, Dialog As Form) As Boolean
                             Dim Shown As Boolean
                             ' Looked at once the dialog's own Shown handlers have run.
                             Dim Look As EventHandler = Sub() Dialog.BeginInvoke(Sub()
                                                                                    Shown = Dialog.ClientRectangle.Contains(Dialog.Controls("Chart1").Bounds)
                                                                                    Dialog.CancelButton.PerformClick()
                                                                                End Sub)
                             AddHandler Dialog.Shown, Look
                             EditInGrid(Key, Dialog, Sub() Return)
                             RemoveHandler Dialog.Shown, Look
                             Return Shown
                         End Function

        Assert.Equal({True, True, True}, {ChartShown("O_An1_BP", MiQen2.My.MyProject.Forms.EditAnalogueOutput), ChartShown("O_Ain2_Fun", MiQen2.My.MyProject.Forms.EditAnalogueInput), ChartShown("M_Div", MiQen2.My.MyProject.Forms.EditMemoryDivision)})
    End Sub

#End Region

#Region "Memory read, groups"

    <Fact>
    Public Sub StatusReadMemoryCancelSetsTheBreakFlagTheReadingLoopChecks()
        Using Status As New frmStatusReadMemory
            Status.Show()
            ' As clsMemory.ReadMemory sets them before the parts are read.
            Status.Bar1.Maximum = 100
            Status.btnCancel.Enabled = True
            Status.ChangeStatusText("Recorder A")
            Status.StatusIncrement(60)
            Status.StatusIncrement(60)
            Assert.Equal(100, Status.Bar1.Value)
            Assert.Equal("Recorder A", Status.lblStatus.Text)

            Status.btnCancel.PerformClick()

            Assert.Equal(1, CInt(BrFlag))
            Assert.False(Status.btnCancel.Enabled)
            Assert.True(Status.chkOpen.Checked)
            Status.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MyGroupsAddsAGroupToMyDevicesUnderAFreeKey()
        Dim FileName As String = MyApp.MyDevicesFileName
        Dim Groups As New Dictionary(Of String, String)(MyDevices.Groups)
        Dim lstDevices As ListView = MiQen2.My.MyProject.Forms.frmMojeNaprave.lstDevices
        MyApp.MyDevicesFileName = IO.Path.GetTempFileName()
        MyDevices.Groups.Clear()
        MyDevices.Groups.Add("G1", "Main")
        Try
            Dim Dialog = MiQen2.My.MyProject.Forms.frmMyGroups
            ' What the Groups button of my devices runs.
            Dim EditGroups As Action = Sub() GetType(frmMojeNaprave).GetMethod("EditGroups", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MiQen2.My.MyProject.Forms.frmMojeNaprave, Nothing)
            WhenShown(Dialog, Sub()
                                  Dialog.txtName.Text = "Roof"
                                  Dialog.btnNew.PerformClick()
                                  Dialog.OK_Button.PerformClick()
                              End Sub, EditGroups)

            Assert.Equal(New String() {"G1=Main", "G2=Roof"}, MyDevices.Groups.Select(Function(Gr) Gr.Key & "=" & Gr.Value).ToArray())
            Assert.Equal("Roof", lstDevices.Groups("G2").Header)
            Assert.Contains("<Name>Roof</Name>", IO.File.ReadAllText(MyApp.MyDevicesFileName))
        Finally
            IO.File.Delete(MyApp.MyDevicesFileName)
            MyApp.MyDevicesFileName = FileName
            For Each Key In {"G1", "G2"}
                If Not Groups.ContainsKey(Key) AndAlso lstDevices.Groups(Key) IsNot Nothing Then lstDevices.Groups.Remove(lstDevices.Groups(Key))
            Next
            MyDevices.Groups.Clear()
            For Each Gr In Groups
                MyDevices.Groups.Add(Gr.Key, Gr.Value)
            Next
        End Try
    End Sub

#End Region

#Region "PropertyGrid converters"

    ''' <summary>
    ''' The serial properties of a found Comm7 device: address 33, baud index 2, stop bit 0, parity 2.
    ''' CommMax 19 limits the speeds to 19200 and below.
    ''' </summary>
    Private Shared Function PropertiesRS(ByVal CommMax As String) As objPropertiesRS
        Dim Regs As String = Chr(0) & Chr(33) & Chr(0) & Chr(2) & Chr(0) & Chr(0) & Chr(0) & Chr(2) & Chr(0) & Chr(8)
        Return New objPropertiesRS("RS", "COM1", "MX350", "00012345", "1.05", New objCommSettReg("40101", "5", 2, CommMax, Regs))
    End Function

    Private Shared Function Descriptor(ByVal Properties As objPropertiesRS, ByVal Name As String) As PropertyDescriptor
        Return TypeDescriptor.GetProperties(Properties)(Name)
    End Function

    <Fact>
    Public Sub BitRateConverterOffersTheSpeedsTheDeviceAllows()
        Dim Properties = PropertiesRS("19")
        Dim Converter = Descriptor(Properties, "BitRate").Converter

        Assert.IsType(Of BitRateConverter)(Converter)
        Assert.True(Converter.GetStandardValuesSupported(Nothing))
        Assert.True(Converter.GetStandardValuesExclusive(Nothing))
        Assert.Equal(New String() {"19200", "9600", "4800", "2400", "1200"}, Converter.GetStandardValues(Nothing).Cast(Of String).ToArray())
        Assert.Equal(8, Descriptor(PropertiesRS("115"), "BitRate").Converter.GetStandardValues(Nothing).Count)
    End Sub

    Private Shared Function Texts(ByVal ComboKey As String) As String()
        Return CType(MySMA.ComboSettings(ComboKey), Dictionary(Of String, ComboItem)).Values.Select(Function(it) it.Text).ToArray()
    End Function

    <Fact>
    Public Sub ConvertersTurnTheChosenTextIntoThePropertyAndBack()
        Dim Properties = PropertiesRS("19")
        Assert.Equal(Texts("cbx_ComBaud")(2), Properties.BitRate)
        Assert.Equal(Texts("cbx_ComParity")(2), Properties.Parity)
        Assert.Equal(Texts("cbx_ComStopB")(0), Properties.StopBit)
        Assert.Equal(Texts("cbx_ComParity"), Descriptor(Properties, "Parity").Converter.GetStandardValues(Nothing).Cast(Of String).ToArray())
        Assert.Equal(Texts("cbx_ComStopB"), Descriptor(Properties, "StopBit").Converter.GetStandardValues(Nothing).Cast(Of String).ToArray())

        For Each Item In {New String() {"BitRate", "4800"}, New String() {"Parity", Texts("cbx_ComParity")(1)}, New String() {"StopBit", Texts("cbx_ComStopB")(1)}}
            Dim Prop = Descriptor(Properties, Item(0))
            ' The PropertyGrid converts the text picked from the list and sets the property with it.
            Prop.SetValue(Properties, Prop.Converter.ConvertFromString(Item(1)))
            Assert.Equal(Item(1), Prop.Converter.ConvertToString(Prop.GetValue(Properties)))
        Next
        Assert.True(Properties.ShouldSerializeBitRate() And Properties.ShouldSerializeParity() And Properties.ShouldSerializeStopBit())
    End Sub

#End Region

End Class
