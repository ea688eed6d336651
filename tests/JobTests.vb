Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>One test for each job of JOBS.md, driving the program's own Form1.</summary>
Public Class JobTests
    Inherits Ui

    ''' <summary>Two ports, no ISO, no logic state, one digital bit; it has no pattern for RF2.</summary>
    Public Const Spdt As String = "//#V5" & vbLf & "//#D Part: SPDT-TEST" & vbLf & "//#D RF Ports: 2" & vbLf &
        "//#D Digital Bits: 1" & vbLf & "//#D Isolation State Capable: False" & vbLf & "//#D Logic State Capable: False" & vbLf &
        "//#O VIO, SCL" & vbLf & "//#P VDD, V1" & vbLf & "MAIN_PAT #PLS0_TX1" & vbLf & "{" & vbLf & "*11*" & vbLf & "}" & vbLf

    ''' <summary>
    ''' Both parts carry the Spdt text, whose pattern *11* sets VIO and SCL. Those are pin-map bits
    ''' 1 and 4, so either part's default is the byte 05. Each round quits, clears the log and
    ''' restarts, so the log holds only what loading the new Form1 writes.
    ''' </summary>
    <Fact>
    Public Sub J1_StartSelectsTheSavedPartWritesItsDefaultAndPolls()
        Part("SPDT-TEST", Spdt)
        Part("OTHER-TEST", Spdt)
        Run(Sub()
                Dim f = Start()
                For Each saved In {"SPDT-TEST", "OTHER-TEST"}
                    Choose(f, saved)
                    Quit(f)
                    ClearLog()
                    f = Start()
                    Assert.Equal(saved, f.cmbPartSelection.SelectedItem)
                    Assert.Equal({"FT000001 05"}, Log())
                Next
                ' OTHER-TEST is chosen, yet the details name SPDT-TEST, because they come from the
                ' //#D lines inside the file and not from its name.
                Assert.Contains("Part: SPDT-TEST", f.txtDetails.Text)
                Assert.Equal("USB Interface Board #101-0653 connected.", f.ToolStripStatusLabel1.Text)
                Assert.True(f.tmrUSBStatus.Enabled)
                Quit(f)
                ' Dispose deletes both -TEST files, so the saved part is gone on the next start.
                ' The form then falls back to the first entry, whose default is 00.
                Dispose()
                f = Start()
                Assert.Equal(0, f.cmbPartSelection.SelectedIndex)
                Assert.Equal({"FT000001 00"}, Log())
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' The SPDT part shows that the //#D lines become the details with their prefix stripped and
    ''' CRLF endings. It also shows that, without a Switch Label line, the port buttons read RF plus
    ''' their number.
    ''' </summary>
    <Fact>
    Public Sub J2_ChoosingAPartSetsUpTheScreenAndWritesItsDefault()
        Part("SPDT-TEST", Spdt)
        Part("SP16T-TEST", Spdt.Replace("RF Ports: 2", "RF Ports: 16"))
        Run(Sub()
                Dim f = Start()
                Choose(f, "SP4T-EXAMPLE")
                Assert.True(f.rbIsolation.Visible And f.rbIsolation.Checked And f.cbLogicState.Visible And f.rbTx4.Visible And f.tbV2.Visible)
                Assert.False(f.rbTx5.Visible)
                ClearLog()
                Choose(f, "SPDT-TEST")
                Assert.Equal("Part: SPDT-TEST" & vbCrLf & "RF Ports: 2" & vbCrLf & "Digital Bits: 1" & vbCrLf &
                             "Isolation State Capable: False" & vbCrLf & "Logic State Capable: False" & vbCrLf, f.txtDetails.Text)
                Assert.False(f.rbIsolation.Visible Or f.cbLogicState.Visible Or f.rbTx3.Visible Or f.tbV2.Visible)
                Assert.True(f.rbTx1.Checked And f.rbTx2.Visible)
                Assert.Equal("RF2", f.rbTx2.Text)
                Assert.Equal("1", f.tbV1.Text)
                Assert.Equal({"FT000001 05"}, Log())
                Choose(f, "SP16T-TEST")
                Assert.True(f.rbTx16.Visible)
                Assert.Equal(New PointF(22, 42), f.textPointDict(1))
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' The expected log gives each port two bytes: 01, then 01 plus 04 when V1 shows 1 and plus 80
    ''' when V2 shows 1. So RF4 writes 01 85 and shows 11, and isolation writes the lone byte 00.
    ''' </summary>
    <Fact>
    Public Sub J3_EachRfButtonWritesItsPatternAndAMissingOneWritesNothing()
        Part("SPDT-TEST", Spdt)
        Run(Sub()
                Dim f = Start()
                Choose(f, "SP4T-EXAMPLE")
                ClearLog()
                Dim shown As New List(Of String)
                For Each rb In {f.rbTx1, f.rbTx2, f.rbTx3, f.rbTx4, f.rbIsolation}
                    rb.PerformClick()
                    Pump(50)
                    shown.Add(f.tbV1.Text & f.tbV2.Text)
                Next
                Assert.Equal({"FT000001 01 01", "FT000001 01 05", "FT000001 01 81", "FT000001 01 85", "FT000001 00"}, Log())
                Assert.Equal({"00", "10", "01", "11", "00"}, shown)
                Choose(f, "SPDT-TEST")
                ClearLog()
                ' The Spdt text has no MAIN_PAT #PLS0_TX2 block, so RF2 must write nothing and
                ' raise one box naming the missing vector. Pump(100) leaves the box timer time to
                ' record that box.
                f.rbTx2.PerformClick()
                Pump(100)
                Assert.Empty(Log())
                Assert.Equal({"Vector File does not contain the vector" & vbCrLf & "MAIN_PAT #PLS0_TX2" & vbCrLf & "Unable to program device"}, Messages)
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' The two bitmaps differ only in width, 10 and 20, so the width of pbLogicState tells which
    ''' file was loaded. Dispose removes the Images folder after the test.
    ''' </summary>
    <Fact>
    Public Sub J4_LogicStateWritesTheOtherPatternsAsksForTheJumperAndShowsItsImage()
        Directory.CreateDirectory(ImagesDir)
        Using ls0 As New Bitmap(10, 10), ls1 As New Bitmap(20, 20)
            ls0.Save(Path.Combine(ImagesDir, "ls0.png"))
            ls1.Save(Path.Combine(ImagesDir, "ls1.png"))
        End Using
        Part("LS-TEST", Example.Replace("Logic State Control: True", "Logic State Control: False") &
             "//#ILS0_IMAGE: ls0.png" & vbLf & "//#ILS1_IMAGE: ls1.png" & vbLf)
        Run(Sub()
                Dim f = Start()
                Choose(f, "LS-TEST")
                Assert.True(f.gbLogicStateImage.Visible)
                Assert.Equal(10, f.pbLogicState.Image.Width)
                Assert.Equal("Switch 1 Status (LS=low)", f.gbDeviceStatus.Text)
                ClearLog()
                ' The expected write is the single byte 02. J6 adds the same amount to each byte
                ' of the second device, whose state is LS=high.
                f.cbLogicState.Checked = True
                Pump(100)
                Assert.Equal({"FT000001 02"}, Log())
                Assert.Equal({"Please configure the shorting bar jumper on the EVK to match the image"}, Messages)
                Assert.Equal("Switch 1 Status (LS=high)", f.gbDeviceStatus.Text)
                Assert.Equal("Logic State Jumper (LS=high)", f.gbLogicStateImage.Text)
                Assert.Equal(20, f.pbLogicState.Image.Width)
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' Boards() with no serials empties the boards file. Each later call rewrites that file, and
    ''' the default 300 ms of Pump gives the polling timer time to notice.
    ''' </summary>
    <Fact>
    Public Sub J5_BoardsPluggedInAndPulledOutAreShownAndTheStateRewritten()
        Boards()
        Run(Sub()
                Dim f = Start()
                Assert.Equal("No interface found! Please connect USB Interface board #101-0653.", f.ToolStripStatusLabel1.Text)
                Assert.Equal({"None"}, Shown(f.cmbDongleSn))
                Boards("FTA", "FTB")
                Pump()
                Assert.Equal("QTY 2 USB Interface Boards #101-0653 connected.", f.ToolStripStatusLabel1.Text)
                For Each serials In {f.cmbDongleSn, f.cmbDongle1Sn, f.cmbDongle2Sn}
                    Assert.Equal({"FTA", "FTB"}, Shown(serials))
                Next
                Assert.Equal(1, f.cmbDongle2Sn.SelectedIndex)
                Assert.Equal({"FTA 00"}, Log())
                Boards("FTB")
                Pump()
                Assert.Equal("USB Interface Board #101-0653 connected.", f.ToolStripStatusLabel1.Text)
                Assert.Equal({"None"}, Shown(f.cmbDongle2Sn))
                ' The log is not cleared between changes, so when FTA is pulled, FTB 00 follows
                ' the earlier FTA 00 as the state moves to the remaining board.
                Assert.Equal({"FTA 00", "FTB 00"}, Log())
                Boards()
                Pump()
                Assert.Equal("No interface found! Please connect USB Interface board #101-0653.", f.ToolStripStatusLabel1.Text)
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' Opening the back-to-back tab writes 00 to FTA and 02 to FTB. On RF1, FTB gets each of FTA's
    ''' bytes plus 02, so 01 becomes 03, which matches the LS=high title of the second switch.
    ''' </summary>
    <Fact>
    Public Sub J6_TwoDevicesGetOppositeLogicStatesThroughTheMapping()
        Boards("FTA", "FTB")
        Run(Sub()
                Dim f = Start()
                ClearLog()
                f.TabControl1.SelectedTab = f.TabBackToBackDevices
                Pump(100)
                Assert.Equal({"FTA 00", "FTB 02"}, Log())
                ClearLog()
                f.rbTx1.PerformClick()
                Pump(100)
                Assert.Equal({"FTA 01 01", "FTB 03 03"}, Log())
                Assert.Equal("Switch 2 Status (LS=high)", f.gbDevice2Status.Text)
                Assert.NotNull(f.pbDevice2.Image)
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' Choosing index 1 is expected to release dut1 and send the next RF1 write to FTB. Putting
    ''' device 2 on FTA moves device 1's list to FTB. RF2 then writes 01 05 there and the same bytes
    ''' plus 02 to FTA.
    ''' </summary>
    <Fact>
    Public Sub J7_ChoosingABoardSendsTheNextWriteThere()
        Boards("FTA", "FTB")
        Run(Sub()
                Dim f = Start()
                f.cmbDongleSn.SelectedIndex = 1
                Assert.Null(f.dut1)
                ClearLog()
                f.rbTx1.PerformClick()
                Pump(100)
                Assert.Equal({"FTB 01 01"}, Log())
                f.TabControl1.SelectedTab = f.TabBackToBackDevices
                Pump(100)
                f.cmbDongle2Sn.SelectedIndex = 0
                Assert.Equal(1, f.cmbDongle1Sn.SelectedIndex)
                ClearLog()
                f.rbTx2.PerformClick()
                Pump(100)
                Assert.Equal({"FTB 01 05", "FTA 03 07"}, Log())
                Quit(f)
            End Sub)
    End Sub

    <Fact>
    Public Sub J8_AboutShowsTheVersion()
        Run(Sub()
                Dim f = Start()
                f.AboutToolStripMenuItem.PerformClick()
                Assert.StartsWith("Contoso Switch Evaluation Software v1.0.0" & vbCrLf, Messages.Single())
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' The box timer in Ui sets Answer on each box it finds. So Cancel must leave the form and dut1
    ''' in place, and OK must close both. No Quit follows, since the form is already disposed.
    ''' </summary>
    <Fact>
    Public Sub J9_ExitAsksAndOnlyOkClosesTheBoardsAndTheWindow()
        Run(Sub()
                Dim f = Start()
                Answer = DialogResult.Cancel
                f.ExitToolStripMenuItem.PerformClick()
                Pump(100)
                Assert.Equal({"Are you sure you wish to exit this application?"}, Messages)
                Assert.False(f.IsDisposed)
                Assert.NotNull(f.dut1)
                Answer = DialogResult.OK
                f.ExitToolStripMenuItem.PerformClick()
                Pump(100)
                Assert.True(f.IsDisposed)
                Assert.Null(f.dut1)
            End Sub)
    End Sub

    ''' <summary>
    ''' powerStateChange is private, so it is called by reflection with built event arguments. After
    ''' Suspend the boards file is emptied, yet a full Pump leaves the status saying connected,
    ''' which shows polling has stopped. The status only catches up after Resume.
    ''' </summary>
    <Fact>
    Public Sub J10_SuspendStopsPollingAndClosesTheBoardsResumeRestartsIt()
        Run(Sub()
                Dim f = Start()
                Dim power = GetType(Form1).GetMethod("powerStateChange", BindingFlags.NonPublic Or BindingFlags.Instance)
                power.Invoke(f, {Nothing, New PowerModeChangedEventArgs(PowerModes.Suspend)})
                Assert.Null(f.dut1)
                Boards()
                Pump()
                Assert.Equal("USB Interface Board #101-0653 connected.", f.ToolStripStatusLabel1.Text)
                power.Invoke(f, {Nothing, New PowerModeChangedEventArgs(PowerModes.Resume)})
                Pump()
                Assert.Equal("No interface found! Please connect USB Interface board #101-0653.", f.ToolStripStatusLabel1.Text)
                Quit(f)
            End Sub)
    End Sub
End Class
