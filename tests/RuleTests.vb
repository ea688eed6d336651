Imports System.IO

''' <summary>The rules the jobs rest on: the vector file parser and pin map, the FTDI classes
''' against the board stand-in, and the part description read by SetupUI.</summary>
Public Class RuleTests
    Inherits Ui

    ''' <summary>
    ''' Writes the lines to a new temp file and parses it with the pin map of a fresh
    ''' PeregrineFtdiFunctions. The parsed argument is ByRef, so callers can inspect the container
    ''' even when loading returns False.
    ''' </summary>
    Private Shared Function Load(ByRef parsed As PartVectorContainer, ParamArray lines As String()) As Boolean
        Dim file = Path.GetTempFileName()
        IO.File.WriteAllLines(file, lines)
        parsed = New PartVectorContainer(New PeregrineFtdiFunctions().PINMAP)
        Return parsed.LoadTestVectorV5(file)
    End Function

    ''' <summary>
    ''' The pin map gives VIO 1, SCL 4, XYZ 0 and SDA 128, so *1101* gives 1 + 4 + 128 = &amp;H85,
    ''' and *0010* sets only XYZ, giving 0. The blank line, the bare // and the trailing comment are
    ''' skipped, leaving PatternSize 2. #ATT1 is filed as a serial pattern, with *0101* giving
    ''' &amp;H84.
    ''' </summary>
    <Fact>
    Public Sub Parser_ReadsHeaderLinesAndTurnsPatternRowsIntoPinBytes()
        Dim v As PartVectorContainer = Nothing
        Assert.True(Load(v, "//#V 5", "//#C GPIO", "//#D Part: X", "//", "//#D RF Ports: 2", "//#L table.csv",
                         "//#O VIO, SCL, XYZ, SDA", "//#P VDD, V1, N, V2",
                         "MAIN_PAT #PLS0_TX1", "{", "*1101*", "", "//", "*0010* // XYZ only", "}",
                         "MAIN_PAT #ATT1", "{", "*0101*", "}"))
        Assert.Equal("5", v.Version)
        Assert.Equal("GPIO", v.Protocol)
        ' The //#L line both enables the lookup table and is expected in Description, with its
        ' leading space kept.
        Assert.Equal("Part: X" & vbCrLf & "RF Ports: 2" & vbCrLf & " table.csv" & vbCrLf, v.Description)
        Assert.True(v.LookupTableEnabled)
        Assert.Equal("table.csv", v.LookupTableFilename)
        Assert.Equal({"VIO", "SCL", "XYZ", "SDA"}, v.PinList)
        Assert.Equal({"VDD", "V1", "N", "V2"}, v.PinListPretty)
        Dim pattern = v.PatternsParallel(v.patternsParallelNameDict("MAIN_PAT #PLS0_TX1"))
        Assert.Equal(New Byte() {&H85, 0}, pattern.OutBuffer)
        Assert.Equal(2, pattern.PatternSize)
        Assert.Equal(New Byte() {&H84}, v.PatternsSerial(v.patternsSerialNameDict("MAIN_PAT #ATT1")).OutBuffer)
        Assert.Equal(1, v.NumPatternsParallel)
        Assert.Equal(1, v.NumPatternsSerial)
    End Sub

    ''' <summary>
    ''' For a repeated key the first line wins: 1/2 over 1/3, and the first ILS1 image. The x/y line
    ''' and the line with no colon are dropped, and a path such as C:\img\ls1.png is kept whole
    ''' despite its colon.
    ''' </summary>
    <Fact>
    Public Sub Parser_KeepsTheFirstMappingAndImageOfEachState()
        Dim v As PartVectorContainer = Nothing
        Assert.True(Load(v, "//#M:1/2", "//#M:1/3", "//#M:x/y", "//#M:2/1",
                         "//#ILS0_IMAGE: ls0.png", "//#ILS1_IMAGE: C:\img\ls1.png", "//#ILS1_IMAGE: other.png", "//#I no colon"))
        Assert.True(v.LogicStateMappingEnabled And v.LogicStateImageDisplayEnabled)
        Assert.Equal(New Dictionary(Of Integer, Integer) From {{1, 2}, {2, 1}}, v.logicStateConversion)
        Assert.Equal(New Dictionary(Of Integer, String) From {{0, "ls0.png"}, {1, "C:\img\ls1.png"}}, v.logicStateImages)
    End Sub

    ''' <summary>
    ''' One row per pin with a single 1 yields the bits 1 to 128 in the order VIO, SEN, SCL, CTS,
    ''' SEN2, SEN3, DCD, SDA. XYZ, unknown to the map, gives 0 instead of failing.
    ''' </summary>
    <Fact>
    Public Sub Parser_MapsEachPinNameThroughThePinMap()
        Dim v As PartVectorContainer = Nothing
        Assert.True(Load(v, "//#O VIO, SEN, SCL, CTS, SEN2, SEN3, DCD, SDA, XYZ", "MAIN_PAT #P", "{",
                         "*100000000*", "*010000000*", "*001000000*", "*000100000*", "*000010000*",
                         "*000001000*", "*000000100*", "*000000010*", "*000000001*", "}"))
        Assert.Equal(New Byte() {1, 2, 4, 8, 16, 32, 64, 128, 0}, v.PatternsParallel(0).OutBuffer)
        ' The direct lookup trims the name and ignores case, but it throws for an unknown name,
        ' unlike the parser, which writes 0.
        Assert.Equal("PIN_RI", v.lookupDrarozaToFtdiPinName(" sda "))
        Assert.ThrowsAny(Of Exception)(Function() v.lookupDrarozaToFtdiPinName("XYZ"))
    End Sub

    ''' <summary>
    ''' A repeated pattern name or a repeated //#O pin fails with one box each, which is why the
    ''' test uses Run. Leading blanks, version 6 and unknown pins are accepted.
    ''' </summary>
    <Fact>
    Public Sub Parser_OnlyMalformedFilesFailWithAMessage()
        Run(Sub()
                Dim v As PartVectorContainer = Nothing
                Assert.False(Load(v, "MAIN_PAT #PLS0_ISO", "{", "*1*", "}", "MAIN_PAT #PLS0_ISO", "{", "*0*", "}"))
                Assert.False(Load(v, "//#O VIO, SCL, VIO"))
                Assert.True(Load(v, "  //#V 6", "//#O XYZ, ABC, SDA", "MAIN_PAT #P", "{", "*001*", "}"))
                Assert.Equal("6", v.Version)
                Assert.Equal(New Byte() {128}, v.PatternsParallel(0).OutBuffer)
                Pump(100)
                Dim malformed = "Unable to process Test Vector file. Possibly malformed or wrong file version."
                Assert.Equal({malformed, malformed}, Messages)
            End Sub)
    End Sub

    ''' <summary>
    ''' Going by the log, serials(1) is FTB and serials(0) is FTA, and each log line is a serial
    ''' followed by the written bytes in hex. With LeavePortOpen set, both writes reach FTB and the
    ''' port stays open until openUsbPort moves it to FTA. A fresh object opens, writes and closes.
    ''' With FTD2XX_LOG pointing at a folder, the last write is expected to fail and log nothing.
    ''' The Ui constructor resets that variable for the next test.
    ''' </summary>
    <Fact>
    Public Sub Ftdi_WritesToTheChosenBoardAndLeavesItOpenOnlyWhenAsked()
        Boards("FTA", "FTB")
        Dim serials = New PeregrineFtdiFunctions().GetFTDISerialNumbersByModel()
        Dim held As New ParallelDongleClass(serials(1))
        Assert.True(held.USBReady)
        held.LeavePortOpen = True
        Assert.True(held.writeVector({1, 2}, 2))
        Assert.True(held.writeVector({3}, 1))
        Assert.True(held.USBportOpen)
        Assert.True(held.openUsbPort(serials(0)))
        Assert.True(held.OutputVector({5}, 1))
        held.LeavePortOpen = False
        held.closeUsbPort()
        Assert.False(held.USBportOpen)
        Dim once As New ParallelDongleClass(serials(0))
        Assert.True(once.writeVector({4}, 1))
        Assert.False(once.USBportOpen)
        Environment.SetEnvironmentVariable("FTD2XX_LOG", ProgramDir)
        Assert.False(once.writeVector({6}, 1))
        Assert.Equal({"FTB 01 02", "FTB 03", "FTA 05", "FTA 04"}, Log())
    End Sub

    ''' <summary>
    ''' Only FT000001 is in the boards file, so NOPE cannot be opened. Across the three calls a
    ''' single box is expected and nothing is written.
    ''' </summary>
    <Fact>
    Public Sub Ftdi_UnknownSerialNumberIsNotReadyAndWritesNothing()
        Run(Sub()
                Dim unknown As New ParallelDongleClass("NOPE")
                Assert.False(unknown.USBReady)
                Assert.Equal("Unable to open USB Dongle", unknown.verifyUSBConnectivity("NOPE"))
                Assert.False(unknown.writeVector({1}, 1))
                Assert.Equal({"Unable to open USB Device"}, Messages)
                Assert.Empty(Log())
            End Sub)
    End Sub

    ''' <summary>
    ''' Keys are expected to match without regard to case, using only their first line with the
    ''' value trimmed. So rf ports 8 beats 3, j becomes J8, and false hides isolation. The default
    ''' *10110* over VIO, SCL, SDA, SEN2, SEN3 gives 1 + 128 + 16 = &amp;H91, and its V1 to V4
    ''' columns read 0110.
    ''' </summary>
    <Fact>
    Public Sub SetupUI_ReadsTheFirstLineOfEachKeyFromTheDescription()
        Part("DESC-TEST", "//#D rf ports:  8" & vbLf & "//#D RF Ports: 3" & vbLf & "//#D Switch Label: j" & vbLf &
             "//#D Digital Bits: 4" & vbLf & "//#D Isolation State Capable: false" & vbLf & "//#D Logic State Capable: False" & vbLf &
             "//#O VIO, SCL, SDA, SEN2, SEN3" & vbLf & "//#P VDD, V1, V2, V3, V4" & vbLf &
             "MAIN_PAT #PLS0_TX1" & vbLf & "{" & vbLf & "*10110*" & vbLf & "}" & vbLf)
        Run(Sub()
                Dim f = Start()
                Choose(f, "DESC-TEST")
                Assert.False(f.rbIsolation.Visible Or f.cbLogicState.Visible Or f.rbTx9.Visible)
                Assert.True(f.rbTx8.Visible And f.rbTx1.Checked And f.tbV4.Visible)
                Assert.Equal("J8", f.rbTx8.Text)
                Assert.Equal("0110", f.tbV1.Text & f.tbV2.Text & f.tbV3.Text & f.tbV4.Text)
                Assert.Equal("FT000001 91", Log().Last())
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' With the Images folder removed by Dispose, the part hides the image group and shows one box
    ''' naming the folder, but keeps the logic-state controls. With only ls0.png present, LS=high
    ''' looks for the missing gone.png, so the built-in placeholder is shown, identified by its
    ''' width.
    ''' </summary>
    <Fact>
    Public Sub LogicStateImages_MissingFileShowsThePlaceholderMissingFolderAMessage()
        Dim withImages = Example & "//#ILS0_IMAGE: ls0.png" & vbLf & "//#ILS1_IMAGE: gone.png" & vbLf
        Part("LS-TEST", withImages)
        Run(Sub()
                Dim f = Start()
                ClearLog()
                Choose(f, "LS-TEST")
                Assert.False(f.gbLogicStateImage.Visible)
                Assert.Equal({"The directory containging the images for logic state selection cannot be found." & vbCrLf & ImagesDir &
                              vbCrLf & vbCrLf & "Images will not be displayed."}, Messages)
                Assert.True(f.rbIsolation.Checked And f.cbLogicState.Visible)
                Quit(f)
                Directory.CreateDirectory(ImagesDir)
                Using ls0 As New Bitmap(10, 10)
                    ls0.Save(Path.Combine(ImagesDir, "ls0.png"))
                End Using
                f = Start()
                Choose(f, "LS-TEST")
                f.cbLogicState.Checked = True
                Pump(100)
                Assert.Equal(My.Resources.ImageNotAvailable.Width, f.pbLogicState.Image.Width)
                Quit(f)
            End Sub)
    End Sub

    ''' <summary>
    ''' Without the //#M lines the second device has no translation for RF Port 2, so nothing is
    ''' written. The SPDT part, which is not logic-state capable, drops the back-to-back tab.
    ''' </summary>
    <Fact>
    Public Sub TwoDevices_UnmappedPortWritesNothingAndOnlyLogicStatePartsGetTheTab()
        Boards("FTA", "FTB")
        Part("NOMAP-TEST", Example.Replace("//#M:1/4", "").Replace("//#M:2/3", ""))
        Part("SPDT-TEST", JobTests.Spdt)
        Run(Sub()
                Dim f = Start()
                Choose(f, "NOMAP-TEST")
                f.TabControl1.SelectedTab = f.TabBackToBackDevices
                Pump(100)
                ClearLog()
                f.rbTx2.PerformClick()
                Pump(100)
                Assert.Empty(Log())
                Assert.Equal({"Vector File does not contain the vector translation for RF Port 2"}, Messages)
                Choose(f, "SPDT-TEST")
                Assert.False(f.TabControl1.TabPages.Contains(f.TabBackToBackDevices))
                Quit(f)
            End Sub)
    End Sub
End Class
