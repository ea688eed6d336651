' Lets the user pick a part description file (*.usb5), then writes the byte pattern for the chosen
' RF port and logic state to one or two USB boards, drawing the matching switch diagram. ScanFiles
' fills the part list, and selecting a part loads a PartVectorContainer, runs SetupUI to parse its
' description and lay out the controls, and rebuilds the drawing coordinate dictionaries. Each
' later control change goes through writeSwitchRegisters, which looks up a named vector, sends its
' OutBuffer through ParallelDongleClass.writeVector, and then redraws through createBitmap and
' updateControlBitsDisplay. tmrUSBStatus polls the board count, and when it changes,
' updateUsbBoardStoredCount drops the open boards, refreshes the serial number lists and shows or
' hides the back-to-back tab. The formDisplayed and PartChange flags decide when control events
' may write to hardware, and dut1 and dut2 are created only when first needed and discarded by
' closeUsbPorts.
Imports Microsoft.Win32
Imports System.IO


Public Class Form1


#Region "Common"

#Region "Public Variables"
    ''' <summary>
    ''' Interface kind read from the "interface" line of the part description by SetupUI; a value it
    ''' does not recognise leaves the previous setting in place.
    ''' </summary>
    Public Enum DUT_INTERFACE
        GPIO
        SPI
        MIPI
    End Enum
    ''' <summary>
    ''' Last board count seen by updateUsbBoardStoredCount. It starts at a value no real count will
    ''' match, so the first poll always runs the full refresh.
    ''' </summary>
    Private FTDI_BOARDS_CONNECTED_COUNT As Integer = 99999999
    ''' <summary>
    ''' Not used in the code shown.
    ''' </summary>
    Private FTDI_BOARDS_SERIAL_ARRAY() As String = Nothing
    ''' <summary>
    ''' Set only in Form1_Shown. Until then no handler writes to a board, so loading the form and
    ''' its first part only configures the UI.
    ''' </summary>
    Private formDisplayed As Boolean = False
    ''' <summary>
    ''' Replaced in Form1_Load by the map taken from dutStatus, and that map is handed to every
    ''' PartVectorContainer.
    ''' </summary>
    Public PINMAP As New Dictionary(Of String, Byte)
    ''' <summary>
    ''' Prefix for port names on the radio buttons and the drawing, e.g. "RF" gives RF1, RF2…;
    ''' SetupUI can override it from the "switch label" line.
    ''' </summary>
    Private switchLabel As String = "RF"
    Private X_LOC_COMMON As Integer ' location for the COMMON port on the switch image. Computed later
    Private Y_LOC_COMMON As Integer ' location for the COMMON port on the switch image. Computed later
    ''' <summary>
    ''' Holds the currently selected part: its description, its named patterns, its pin tables and
    ''' the logic-state port translation. It is replaced each time a part is selected.
    ''' </summary>
    Private VectorFile As PartVectorContainer
    ''' <summary>
    ''' Files found by ScanFiles, kept in the same order as the entries in cmbPartSelection, so one
    ''' index serves both.
    ''' </summary>
    Private VectorFilesAvail() As FileInfo
    Private HomeInfo As IO.DirectoryInfo
    Private ImageDirectory As IO.DirectoryInfo
    ''' <summary>
    ''' Logic-state images keyed 0 (low) or 1 (high), matching Convert.ToInt32 of
    ''' cbLogicState.Checked.
    ''' </summary>
    Private ImageDictionary As Dictionary(Of Integer, Image)
    Public NUM_DIG_BITS As Byte = 0
    ''' <summary>
    ''' Port count parsed by SetupUI; it sets how many radio buttons are shown and how many switches
    ''' are drawn.
    ''' </summary>
    Public NUM_RF_PORTS As Byte = 2
    ''' <summary>
    ''' The next three flags come from the part description; LOGIC_STATE_CAPABLE also decides
    ''' whether two boards are driven in opposite logic states.
    ''' </summary>
    Public ISOLATION_STATE_CAPABLE As Boolean = False
    Public LOGIC_STATE_CAPABLE As Boolean = False
    Public LOGIC_STATE_CONTROL_CAPABLE As Boolean = False
    Public DUT_INTERFACE_TYPE As DUT_INTERFACE = DUT_INTERFACE.GPIO
    Public DISPLAY_LS_IMAGES As Boolean = False
    ''' <summary>
    ''' True while a new part is being loaded, so the radio button and checkbox handlers do not
    ''' write half-configured vectors to the board.
    ''' </summary>
    Public PartChange As Boolean = False
    Public BoardChange As Boolean = False
    ''' <summary>
    ''' Keyed by port number, these two dictionaries give the pixel position of each port's switch
    ''' image and label; they are rebuilt for each part.
    ''' </summary>
    Public switchPointDict As Dictionary(Of Integer, Point)
    Public textPointDict As Dictionary(Of Integer, PointF)
    ''' <summary>
    ''' Keyed by row number (1 is the top row), these hold the Y positions; the X dictionaries hold
    ''' key 1 for the left column and key 2 for the right.
    ''' </summary>
    Public imageSwitchYDict As Dictionary(Of Integer, Integer)
    Public imageSwitchXDict As Dictionary(Of Integer, Integer)
    Public imageTextYDict As Dictionary(Of Integer, Integer)
    Public imageTextXDict As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Switch images loaded in Form1_Load; the versions without "Left" are mirrored horizontally
    ''' for the right-hand column of the drawing.
    ''' </summary>
    Public openHorSwBM As Bitmap
    Public openHorLeftSwBM As Bitmap
    Public closedHorSwBM As Bitmap
    Public closedHorLeftSwBM As Bitmap
    ''' <summary>
    ''' Index i holds the radio button for port i + 1, so radioButtonsList(port - 1) is how port
    ''' numbers are mapped to controls.
    ''' </summary>
    Public radioButtonsList As List(Of RadioButton)
    ''' <summary>
    ''' Counts connected boards and lists their serial numbers; the per-board write objects are dut1
    ''' and dut2.
    ''' </summary>
    Public dutStatus As PeregrineFtdiFunctions
    ''' <summary>
    ''' Board for the single device or device 1, created from the selected serial number on first
    ''' write and set to Nothing by closeUsbPorts.
    ''' </summary>
    Public dut1 As ParallelDongleClass
    Public dut2 As ParallelDongleClass
    Private peregrineColorChoices As peregrineColors
#End Region

#Region "private subs"
    ''' <summary>
    ''' Picks the vector names for the current port and logic state, checks they exist in the vector
    ''' file, and writes their byte patterns to one board, or to two in back-to-back mode. The
    ''' diagram and control bits are then redrawn. A missing vector or a failed write shows a
    ''' message and returns early.
    ''' </summary>
    Private Sub writeSwitchRegisters()

        'This sub will write RF switch configuration data to the USB board
        Dim portActive As Integer
        Dim outBuffer1() As Byte = Nothing
        Dim outBufferLength1 As Integer
        Dim vector1VarName As String
        Dim outBuffer2() As Byte = Nothing
        Dim outBufferLength2 As Integer = 0
        Dim vector2VarName As String
        outBufferLength1 = 0


        'first determine what to write to the EVK.  Based on the image on the screen

        If rbIsolation.Checked Then
            If LOGIC_STATE_CAPABLE Then
                vector1VarName = String.Format("MAIN_PAT #PLS{0:D}_ISO", Convert.ToInt16(cbLogicState.Checked))
                ' The second board gets the opposite logic state, so checked gives "MAIN_PAT
                ' #PLS0_ISO" for device 2.
                vector2VarName = String.Format("MAIN_PAT #PLS{0:D}_ISO", Convert.ToInt16(Not cbLogicState.Checked))
            Else
                vector1VarName = String.Format("MAIN_PAT #PLS{0:D}_ISO", Convert.ToInt16(cbLogicState.Checked))
                vector2VarName = String.Format("MAIN_PAT #PLS{0:D}_ISO", Convert.ToInt16(cbLogicState.Checked))
            End If
        Else
            ' Maps the checked radio button to its port number 1–16; 0 stays if none is checked.
            portActive = 0
            If rbTx1.Checked Then
                portActive = 1
            ElseIf rbTx2.Checked Then
                portActive = 2
            ElseIf rbTx3.Checked Then
                portActive = 3
            ElseIf rbTx4.Checked Then
                portActive = 4
            ElseIf rbTx5.Checked Then
                portActive = 5
            ElseIf rbTx6.Checked Then
                portActive = 6
            ElseIf rbTx7.Checked Then
                portActive = 7
            ElseIf rbTx8.Checked Then
                portActive = 8
            ElseIf rbTx9.Checked Then
                portActive = 9
            ElseIf rbTx10.Checked Then
                portActive = 10
            ElseIf rbTx11.Checked Then
                portActive = 11
            ElseIf rbTx12.Checked Then
                portActive = 12
            ElseIf rbTx13.Checked Then
                portActive = 13
            ElseIf rbTx14.Checked Then
                portActive = 14
            ElseIf rbTx15.Checked Then
                portActive = 15
            ElseIf rbTx16.Checked Then
                portActive = 16
            Else
                vector1VarName = String.Format("MAIN_PAT #PLS{0:D}_ISO", Convert.ToInt16(cbLogicState.Checked))
                vector2VarName = String.Format("MAIN_PAT #PLS{0:D}_ISO", Convert.ToInt16(Not cbLogicState.Checked))
            End If
            ' Example: logic state checked, port 3 selected and logicStateConversion(3) = 5 give
            ' "MAIN_PAT #PLS1_TX3" for device 1 and "MAIN_PAT #PLS0_TX5" for device 2. Device 2
            ' sits in the opposite logic state, so the same RF path sits on a translated port
            ' number.
            If LOGIC_STATE_CAPABLE Then
                vector1VarName = String.Format("MAIN_PAT #PLS{0:D}_TX{1:D}", Convert.ToInt16(cbLogicState.Checked), portActive)
                If VectorFile.logicStateConversion.ContainsKey(portActive) Then
                    vector2VarName = String.Format("MAIN_PAT #PLS{0:D}_TX{1:D}", Convert.ToInt16(Not cbLogicState.Checked), VectorFile.logicStateConversion(portActive))
                Else
                    ' Without the translation entry no second vector can be named, so nothing is
                    ' written to either board.
                    MessageBox.Show("Vector File does not contain the vector translation for RF Port " & portActive.ToString, "Unable to program device")
                    Return
                End If
            Else
                ' Without logic-state capability both names use the same port, differing only in
                ' the PLS digit.
                vector1VarName = String.Format("MAIN_PAT #PLS{0:D}_TX{1:D}", Convert.ToInt16(cbLogicState.Checked), portActive)
                vector2VarName = String.Format("MAIN_PAT #PLS{0:D}_TX{1:D}", Convert.ToInt16(Not cbLogicState.Checked), portActive)
            End If
        End If

        ' Now check whether it is missing from the vector file

        If Not VectorFile.patternsParallelNameDict.ContainsKey(vector1VarName) Then
            MessageBox.Show("Vector File does not contain the vector" & ControlChars.NewLine & vector1VarName & ControlChars.NewLine & "Unable to program device")
            Return
        End If
        outBuffer1 = VectorFile.PatternsParallel(VectorFile.patternsParallelNameDict(vector1VarName)).OutBuffer
        outBufferLength1 = VectorFile.PatternsParallel(VectorFile.patternsParallelNameDict(vector1VarName)).OutBuffer.Length

        ' make sure the 1st USB board is connected and open

        Dim DongleSN As String = "None"
        ' The board is opened only when first needed; the serial number comes from the combo box
        ' on the active tab, and "None" means no board, so the write is skipped but the diagram is
        ' still redrawn.
        If IsNothing(dut1) Then
            ' determine the serial number of the board
            If TabControl1.SelectedTab.Name = "TabSingleDevice" Then
                DongleSN = cmbDongleSn.Items(cmbDongleSn.SelectedIndex).ToString()
            Else
                DongleSN = cmbDongle1Sn.Items(cmbDongle1Sn.SelectedIndex).ToString()
            End If

            If Not DongleSN = "None" Then
                dut1 = New ParallelDongleClass(DongleSN)
                ' set a flag so the port is not closed and reopened each time. 
                dut1.LeavePortOpen = True
            End If
        End If
        Dim parallelResult As Boolean
        If Not IsNothing(dut1) Then
            If dut1.USBReady Then
                ' make sure the 2nd USB board is connected and open iff we are back to back
                If TabControl1.SelectedTab.Name = "TabSingleDevice" Then
                    tmrUSBStatus.Enabled = False
                    parallelResult = dut1.writeVector(outBuffer1, outBufferLength1)
                    tmrUSBStatus.Enabled = True
                    If Not parallelResult Then
                        MessageBox.Show("Error writing to USB dongle", "USB Dongle Write Error", MessageBoxButtons.OK)
                        Return
                    End If
                Else

                    ' Device 2 is opened the same way as device 1, from the second serial number
                    ' combo box; if that shows "None", only device 1 is written.
                    If IsNothing(dut2) Then
                        If Not cmbDongle2Sn.Items(cmbDongle2Sn.SelectedIndex).ToString() = "None" Then
                            dut2 = New ParallelDongleClass(cmbDongle2Sn.Items(cmbDongle2Sn.SelectedIndex).ToString())
                            ' set a flag so the port is not closed and reopened each time. 
                            dut2.LeavePortOpen = True
                        End If
                    End If

                    If Not VectorFile.patternsParallelNameDict.ContainsKey(vector2VarName) Then
                        MessageBox.Show("Vector File does not contain the vector" & ControlChars.NewLine & vector2VarName & ControlChars.NewLine & "Unable to program device")
                        Return
                    End If
                    outBuffer2 = VectorFile.PatternsParallel(VectorFile.patternsParallelNameDict(vector2VarName)).OutBuffer
                    outBufferLength2 = VectorFile.PatternsParallel(VectorFile.patternsParallelNameDict(vector2VarName)).OutBuffer.Length

                    ' disable the timer
                    tmrUSBStatus.Enabled = False

                    ' Device 1 is written first; if that fails, device 2 is not touched.
                    parallelResult = dut1.writeVector(outBuffer1, outBufferLength1)

                    If Not parallelResult Then
                        MessageBox.Show("Error writing to USB dongle", "USB Dongle Write Error", MessageBoxButtons.OK)
                        tmrUSBStatus.Enabled = True
                        Return
                    End If
                    If Not IsNothing(dut2) AndAlso dut2.USBReady Then
                        tmrUSBStatus.Enabled = False
                        parallelResult = dut2.writeVector(outBuffer2, outBufferLength2)
                        tmrUSBStatus.Enabled = True
                        If Not parallelResult Then
                            MessageBox.Show("Error writing to USB dongle", "USB Dongle Write Error", MessageBoxButtons.OK)
                            tmrUSBStatus.Enabled = True
                            Return
                        End If
                    End If

                    ' enable the timer again
                    tmrUSBStatus.Enabled = True
                End If
            End If
        End If
        ' Redraws from the radio button states, so the diagram updates even when no board is
        ' present or the first board is not ready.
        createBitmap()

        ' outBuffer1 was set once the device 1 vector was found, so the V-bit boxes show that
        ' pattern whether or not it reached a board.
        If Not IsNothing(outBuffer1) Then
            updateControlBitsDisplay(outBuffer1)
        End If
    End Sub

    ''' <summary>
    ''' Draws the diagram for the active tab, then shows the logic-state jumper image only when the
    ''' part is logic-state capable, the vector file enables the images, and they loaded. Device 1
    ''' uses the image for the checkbox state, and device 2 uses the image for the opposite state.
    ''' </summary>
    Public Sub createBitmap()
        '
        ' This sub calls the appropriate subrutine to create either the single or double device bitmap
        '
        If TabControl1.SelectedTab.Name = "TabSingleDevice" Then
            createBitmapSingleDevice()
            If LOGIC_STATE_CAPABLE And VectorFile.LogicStateImageDisplayEnabled And DISPLAY_LS_IMAGES Then
                gbLogicStateImage.Visible = True
                ' Convert.ToInt32 turns True into 1 and False into 0, matching the keys loaded in
                ' cmbPartSelection_SelectedIndexChanged.
                Dim li As Integer = Convert.ToInt32(cbLogicState.Checked)
                If ImageDictionary.ContainsKey(li) Then
                    pbLogicState.Image = ImageDictionary(li)
                Else
                    ' A key with no entry shows the built-in placeholder instead of leaving the
                    ' previous image.
                    pbLogicState.Image = My.Resources.ImageNotAvailable
                End If
            Else
                gbLogicStateImage.Visible = False
                pbLogicState.Image = Nothing
            End If
        Else
            createBitmapBackToBackDevices()
            If LOGIC_STATE_CAPABLE And VectorFile.LogicStateImageDisplayEnabled And DISPLAY_LS_IMAGES Then
                gbLogicStateImageDev1.Visible = True
                gbLogicStateImageDev2.Visible = True
                Dim li As Integer = Convert.ToInt32(cbLogicState.Checked)
                If ImageDictionary.ContainsKey(li) Then
                    pbLogicStateDev1.Image = ImageDictionary(li)
                Else
                    pbLogicStateDev1.Image = My.Resources.ImageNotAvailable
                End If
                ' Device 2 runs in the opposite logic state, so it gets the other key: checked
                ' gives 1 for device 1 and 0 for device 2.
                li = Convert.ToInt32(Not cbLogicState.Checked)
                If ImageDictionary.ContainsKey(li) Then
                    pbLogicStateDev2.Image = ImageDictionary(li)
                Else
                    pbLogicStateDev2.Image = My.Resources.ImageNotAvailable
                End If
            Else
                gbLogicStateImageDev1.Visible = False
                gbLogicStateImageDev2.Visible = False
                pbLogicStateDev1.Image = Nothing
                pbLogicStateDev2.Image = Nothing
            End If

        End If
    End Sub

    ''' <summary>
    ''' Draws a fresh copy of the background, adds the common label and one label and switch image
    ''' per port, and marks the checked port closed. Positions come from textPointDict and
    ''' switchPointDict, so the part layout must be built before this runs.
    ''' </summary>
    Private Sub createBitmapSingleDevice()
        '
        ' This sub plots the status of a single all switch RF that matches the status
        '  fo the RF switch on the USB Board and updates any labeling
        '
        Dim switchImageBM As Bitmap
        Dim textLabelPoint As PointF
        Dim g As Graphics
        Dim f As Font
        ' The group box titles show the logic state only for logic-state capable parts.
        If LOGIC_STATE_CAPABLE Then
            Dim ls As String
            If cbLogicState.Checked Then
                ls = "high"
            Else
                ls = "low"
            End If
            gbDeviceStatus.Text = "Switch 1 Status (LS=" & ls & ")"
            gbLogicStateImage.Text = "Logic State Jumper (LS=" & ls & ")"
        End If
        ' A new bitmap from the resource on each call means earlier switch images never stay on
        ' the picture.
        switchImageBM = New Bitmap(My.Resources.background8T)
        g = Graphics.FromImage(switchImageBM)
        f = New Font("Courier", 8)

        ' Common is limited to 3 chars.  This may need to be altered
        textLabelPoint = New PointF(X_LOC_COMMON, Y_LOC_COMMON)
        g.DrawString("RFC", f, Brushes.Black, textLabelPoint)

        ' Ports 1 to Ceiling(N/2) form the left column and use the unmirrored images; the rest
        ' form the right column. Example: N = 5 gives Ceiling(2.5) = 3, so ports 1–3 are on the
        ' left and 4–5 on the right.
        For i As Integer = 1 To NUM_RF_PORTS
            'This will depend on function rotate image
            g.DrawString(switchLabel & i.ToString, f, Brushes.Black, textPointDict(i))
            If i <= Math.Ceiling(NUM_RF_PORTS / 2) Then
                ' radioButtonsList is zero-based, so port i reads the button at index i - 1.
                If radioButtonsList(i - 1).Checked Then
                    g.DrawImage(closedHorLeftSwBM, switchPointDict(i))
                Else
                    g.DrawImage(openHorLeftSwBM, switchPointDict(i))
                End If
            Else
                If radioButtonsList(i - 1).Checked Then
                    g.DrawImage(closedHorSwBM, switchPointDict(i))
                Else
                    g.DrawImage(openHorSwBM, switchPointDict(i))
                End If
            End If
        Next
        pbSingleDevice.Image = switchImageBM
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws two diagrams. Device 1 mirrors the radio buttons directly, as in the single-device
    ''' drawing, and device 2 shows each port through VectorFile.logicStateConversion. The group box
    ''' titles show opposite logic states for the two devices.
    ''' </summary>
    Private Sub createBitmapBackToBackDevices()
        '
        ' This sub plots the status of 2 all switch RFs that matches the status
        '  fo the RF switch on the USB Board and updates any labeling
        '
        Dim switchImageBM As Bitmap
        Dim textLabelPoint As PointF
        Dim g As Graphics
        Dim f As Font


        If LOGIC_STATE_CAPABLE Then
            Dim dev1LogicState As String
            Dim dev2LogicState As String

            ' Device 2 is always labelled with the opposite state to device 1, matching the
            ' opposite PLS digit chosen in writeSwitchRegisters.
            If cbLogicState.Checked Then
                dev1LogicState = "high"
                dev2LogicState = "low"
            Else
                dev1LogicState = "low"
                dev2LogicState = "high"
            End If
            gbDevice1Status.Text = "Switch 1 Status (LS=" & dev1LogicState & ")"
            gbDevice2Status.Text = "Switch 2 Status (LS=" & dev2LogicState & ")"
            gbLogicStateImageDev1.Text = "Switch 1 Logic State Jumper (LS=" & dev1LogicState & ")"
            gbLogicStateImageDev2.Text = "Switch 2 Logic State Jumper (LS=" & dev2LogicState & ")"
        End If
        switchImageBM = New Bitmap(My.Resources.background8T)
        g = Graphics.FromImage(switchImageBM)
        f = New Font("Courier", 8)

        ' Common is limited to 3 chars.  This may need to be altered
        textLabelPoint = New PointF(X_LOC_COMMON, Y_LOC_COMMON)
        g.DrawString("RFC", f, Brushes.Black, textLabelPoint)

        For i As Integer = 1 To NUM_RF_PORTS
            'This will depend on function rotate image
            g.DrawString(switchLabel & i.ToString, f, Brushes.Black, textPointDict(i))
            If i <= Math.Ceiling(NUM_RF_PORTS / 2) Then
                If radioButtonsList(i - 1).Checked Then
                    g.DrawImage(closedHorLeftSwBM, switchPointDict(i))
                Else
                    g.DrawImage(openHorLeftSwBM, switchPointDict(i))
                End If
            Else
                If radioButtonsList(i - 1).Checked Then
                    g.DrawImage(closedHorSwBM, switchPointDict(i))
                Else
                    g.DrawImage(openHorSwBM, switchPointDict(i))
                End If
            End If
        Next
        pbDevice1.Image = switchImageBM
        g.Dispose()

        Dim dev2State As Integer

        ' now do the 2nd bitmap

        switchImageBM = New Bitmap(My.Resources.background8T)
        g = Graphics.FromImage(switchImageBM)
        g.DrawString("RFC", f, Brushes.Black, textLabelPoint)

        For i As Integer = 1 To NUM_RF_PORTS
            ' Port i on device 2 is drawn closed when the radio button for logicStateConversion(i)
            ' is checked, because device 2 runs in the opposite logic state. A missing entry shows
            ' a message and the port is drawn open.
            If VectorFile.logicStateConversion.ContainsKey(i) Then
                dev2State = VectorFile.logicStateConversion(i)
            Else
                MessageBox.Show("Vector File does not contain the vector translation for RF Port " & i.ToString, "Unable to complete graphic generation")
                ' 0 is never a valid port, so the dev2State > 0 tests below draw that port open.
                dev2State = 0
            End If
            'This will depend on function rotate image
            g.DrawString(switchLabel & i.ToString, f, Brushes.Black, textPointDict(i))
            If i <= Math.Ceiling(NUM_RF_PORTS / 2) Then
                If dev2State > 0 AndAlso radioButtonsList(dev2State - 1).Checked Then
                    g.DrawImage(closedHorLeftSwBM, switchPointDict(i))
                Else
                    g.DrawImage(openHorLeftSwBM, switchPointDict(i))
                End If
            Else
                If dev2State > 0 AndAlso radioButtonsList(dev2State - 1).Checked Then
                    g.DrawImage(closedHorSwBM, switchPointDict(i))
                Else
                    g.DrawImage(openHorSwBM, switchPointDict(i))
                End If
            End If
        Next
        pbDevice2.Image = switchImageBM
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Sets the V1–V4 boxes to 0 or 1 from the bits of the pattern's last byte. Each bit's mask is
    ''' found by locating "V1"…"V4" in PinListPretty, taking the pin name at that index in PinList,
    ''' converting it through lookupDrarozaToFtdiPinName, and reading PIN_VALS.
    ''' </summary>
    Private Sub updateControlBitsDisplay(ByVal pattern() As Byte)
        ' 
        ' This sub will update the control bit display from the last byte of the pattern

        Dim patternLength As Integer
        Dim val1 As Integer, val2 As Integer, val3 As Integer, val4 As Integer
        Try
            ' Index of the last byte, which holds the state shown here; an empty pattern gives -1
            ' and lands in the Catch.
            patternLength = pattern.Length - 1
            If NUM_DIG_BITS >= 1 Then
                ' Example: if the V1 mask were 4 and the last byte 6, then 6 And 4 = 4, which is
                ' above 0, so V1 shows "1".
                val1 = VectorFile.PIN_VALS(VectorFile.lookupDrarozaToFtdiPinName(VectorFile.PinList(findStringIdx(VectorFile.PinListPretty, "V1"))))
                If ((pattern(patternLength) And val1) > 0) Then
                    tbV1.Text = "1"
                Else
                    tbV1.Text = "0"
                End If
            End If

            If NUM_DIG_BITS >= 2 Then
                val2 = VectorFile.PIN_VALS(VectorFile.lookupDrarozaToFtdiPinName(VectorFile.PinList(findStringIdx(VectorFile.PinListPretty, "V2"))))
                If ((pattern(patternLength) And val2) > 0) Then
                    tbV2.Text = "1"
                Else
                    tbV2.Text = "0"
                End If
            End If
            If NUM_DIG_BITS >= 3 Then
                val3 = VectorFile.PIN_VALS(VectorFile.lookupDrarozaToFtdiPinName(VectorFile.PinList(findStringIdx(VectorFile.PinListPretty, "V3"))))
                If ((pattern(patternLength) And val3) > 0) Then
                    tbV3.Text = "1"
                Else
                    tbV3.Text = "0"
                End If
            End If

            ' V4 is tested only when exactly four bits are declared, unlike the >= tests above.
            If NUM_DIG_BITS = 4 Then
                val4 = VectorFile.PIN_VALS(VectorFile.lookupDrarozaToFtdiPinName(VectorFile.PinList(findStringIdx(VectorFile.PinListPretty, "V4"))))
                If ((pattern(patternLength) And val4) > 0) Then
                    tbV4.Text = "1"
                Else
                    tbV4.Text = "0"
                End If
            End If

        Catch ex As Exception
            ' Any lookup failure, such as findStringIdx not finding a name, sets all four boxes to
            ' "~" instead of showing stale values.
            tbV1.Text = "~"
            tbV2.Text = "~"
            tbV3.Text = "~"
            tbV4.Text = "~"
        End Try
    End Sub
#End Region

#Region "Public Subs"
    Public Sub setUiColors()
        'changes the GUI titles and labels to the colors for this version
        gbDeviceConfiguration.ForeColor = peregrineColorChoices.title2
        gbDeviceInformation.ForeColor = peregrineColorChoices.title2
        gbDeviceStatus.ForeColor = peregrineColorChoices.title2
        gbDeviceControl.ForeColor = peregrineColorChoices.title2
        gbDevice1Status.ForeColor = peregrineColorChoices.title2
        gbDevice2Status.ForeColor = peregrineColorChoices.title2
        gbLogicStateImage.ForeColor = peregrineColorChoices.title2
        gbDongleSn.ForeColor = peregrineColorChoices.title2
        gbDongleSnDev1.ForeColor = peregrineColorChoices.title2
        gbDongleSnDev2.ForeColor = peregrineColorChoices.title2
        gbLogicStateImage.ForeColor = peregrineColorChoices.title2
        gbLogicStateImageDev1.ForeColor = peregrineColorChoices.title2
        gbLogicStateImageDev2.ForeColor = peregrineColorChoices.title2
        lblCopyright.ForeColor = peregrineColorChoices.title2
        ToolStripStatusLabel1.ForeColor = peregrineColorChoices.title2
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Startup order matters: the colors and dictionaries come first, then the board object, whose
    ''' PINMAP the vector container needs. The board count is read before ScanFiles so the serial
    ''' number combo boxes are filled before a part is loaded. formDisplayed is still False here, so
    ''' no board is written until Form1_Shown.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim DefaultFile As String = ""
        peregrineColorChoices = New peregrineColors
        ' Owner drawing hands tab painting to TabControl1_DrawItem.
        Me.TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed ' for the custom tab colors
        setUiColors()  ' this does the color change on all the labels and headers
        Dim executable As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        HomeInfo = New IO.DirectoryInfo(IO.Path.GetDirectoryName(executable))
        ImageDirectory = New IO.DirectoryInfo(IO.Path.Combine(IO.Path.GetDirectoryName(executable), "Images"))
        ImageDictionary = New Dictionary(Of Integer, Image)

        switchPointDict = New Dictionary(Of Integer, Point)
        textPointDict = New Dictionary(Of Integer, PointF)
        imageSwitchYDict = New Dictionary(Of Integer, Integer)
        imageSwitchXDict = New Dictionary(Of Integer, Integer)
        imageTextXDict = New Dictionary(Of Integer, Integer)
        imageTextYDict = New Dictionary(Of Integer, Integer)
        radioButtonsList = New List(Of RadioButton)
        ' Added in port order so index 0 is port 1; SetupUI, the drawing code and the dev2State
        ' lookup all rely on that.
        radioButtonsList.Add(rbTx1)
        radioButtonsList.Add(rbTx2)
        radioButtonsList.Add(rbTx3)
        radioButtonsList.Add(rbTx4)
        radioButtonsList.Add(rbTx5)
        radioButtonsList.Add(rbTx6)
        radioButtonsList.Add(rbTx7)
        radioButtonsList.Add(rbTx8)
        radioButtonsList.Add(rbTx9)
        radioButtonsList.Add(rbTx10)
        radioButtonsList.Add(rbTx11)
        radioButtonsList.Add(rbTx12)
        radioButtonsList.Add(rbTx13)
        radioButtonsList.Add(rbTx14)
        radioButtonsList.Add(rbTx15)
        radioButtonsList.Add(rbTx16)

        ' load the bitmaps
        openHorSwBM = New Bitmap(My.Resources.TX_open)
        ' The mirrored copies face the other way for the right-hand column; the Left variants keep
        ' the resource orientation.
        openHorSwBM.RotateFlip(RotateFlipType.RotateNoneFlipX)
        openHorLeftSwBM = New Bitmap(My.Resources.TX_open)
        closedHorSwBM = New Bitmap(My.Resources.TX_closed)
        closedHorSwBM.RotateFlip(RotateFlipType.RotateNoneFlipX)
        closedHorLeftSwBM = New Bitmap(My.Resources.TX_closed)

        ' create the USB board class here.
        dutStatus = New PeregrineFtdiFunctions
        ' Shares the board object's pin map so the vector file resolves pin names against the same
        ' table.
        PINMAP = dutStatus.PINMAP

        ' initialize the USB board
        updateUsbBoardStoredCount()

        ' Initialize the vector file class
        VectorFile = New PartVectorContainer(PINMAP)

        ' Load the GUI
        ScanFiles(DefaultFile)
        createBitmap()
    End Sub

    ''' <summary>
    ''' Rebuilds the three serial number combo boxes. It waits until the board driver reports as
    ''' many serial numbers of the expected model as connected devices, up to 100 tries of 100 ms,
    ''' and falls back to a single "None" entry when nothing is found.
    ''' </summary>
    Public Sub updateUsbBoardSerialNumbers()

        Dim serialNoArr() As String = Nothing
        Dim maxAttempts As Integer
        cmbDongleSn.Items.Clear()
        cmbDongle1Sn.Items.Clear()
        cmbDongle2Sn.Items.Clear()
        If IsNothing(dutStatus) Then
            cmbDongleSn.Items.Add("None")
            cmbDongle1Sn.Items.Add("None")
            cmbDongle2Sn.Items.Add("None")
            cmbDongleSn.SelectedIndex = 0
            cmbDongle1Sn.SelectedIndex = 0
            cmbDongle2Sn.SelectedIndex = 0

        Else
            maxAttempts = 1
            ' If 100 tries pass without the counts matching, the last list read is used as it
            ' stands.
            Do
                ' loop until the boards have finished enumerating
                Dim boardCnt As Integer = dutStatus.getNumberConnectedDevices()
                ' No devices means nothing to wait for, and serialNoArr stays Nothing, so the
                ' "None" branch below is taken.
                If boardCnt = 0 Then
                    Exit Do
                End If
                'determine how many devices there are on this board
                serialNoArr = dutStatus.GetFTDISerialNumbersByModel("FT232R USB UART")
                ' exit the loop if the number reported is the same as the number of USB dongle boards
                If boardCnt = serialNoArr.Length Then
                    Exit Do
                End If
                ToolStripStatusLabel1.Text = "Waiting for USB Board to finish enumerating..."
                ' Forces the status text to paint, since the loop blocks the UI thread while it
                ' sleeps.
                StatusStrip1.Update()
                Threading.Thread.Sleep(100)

                maxAttempts += 1
            Loop While maxAttempts <= 100

            ' Now use that result to fill the serial number lists
            If (Not IsNothing(serialNoArr)) AndAlso serialNoArr.Length > 0 Then
                Dim itm As String
                For Each itm In serialNoArr
                    cmbDongleSn.Items.Add(itm)
                    cmbDongle1Sn.Items.Add(itm)
                    ' With a single board, device 2's list holds only "None", so back-to-back
                    ' writes go to device 1 alone.
                    If serialNoArr.Length > 1 Then
                        cmbDongle2Sn.Items.Add(itm)
                    Else
                        cmbDongle2Sn.Items.Add("None")
                    End If
                Next
                cmbDongleSn.SelectedIndex = 0
                cmbDongle1Sn.SelectedIndex = 0
                ' Example: serials A and B give device 1 = A and device 2 = B, so the two devices
                ' start on different boards.
                If serialNoArr.Length > 1 Then
                    cmbDongle2Sn.SelectedIndex = 1
                Else
                    cmbDongle2Sn.SelectedIndex = 0
                End If
            Else
                cmbDongleSn.Items.Add("None")
                cmbDongle1Sn.Items.Add("None")
                cmbDongle2Sn.Items.Add("None")
                cmbDongleSn.SelectedIndex = 0
                cmbDongle1Sn.SelectedIndex = 0
                cmbDongle2Sn.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears LeavePortOpen before closing so the board object really releases the port, then drops
    ''' the reference. The next writeSwitchRegisters reopens the board from whatever serial number
    ''' is selected then.
    ''' </summary>
    Public Sub closeUsbPorts()
        'This sub should close the usb connection for the board(s)
        'and delete the instance of the dongleClass
        If Not IsNothing(dut1) Then
            dut1.LeavePortOpen = False
            dut1.closeUsbPort()
            dut1 = Nothing
        End If
        If Not IsNothing(dut2) Then
            dut2.LeavePortOpen = False
            dut2.closeUsbPort()
            dut2 = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Registers for power events, flushes pending paints, then allows hardware writes and sends
    ''' the first pattern before polling starts.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        AddHandler SystemEvents.PowerModeChanged, AddressOf powerStateChange
        Application.DoEvents()
        StatusStrip1.Update()
        formDisplayed = True
        writeSwitchRegisters()
        tmrUSBStatus.Enabled = True
    End Sub

    ''' <summary>
    ''' Asks for confirmation; on OK it closes the board ports, ignoring any error, and unhooks the
    ''' power event before letting the form close. Cancel keeps the form open.
    ''' </summary>
    Private Sub main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim res As DialogResult = MessageBox.Show("Are you sure you wish to exit this application?", "RF Switch Evaluation Software", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)

        If (res = System.Windows.Forms.DialogResult.OK) Then
            Try
                ' Close the USB Dongle board ports (the program exits immediately after this returns)
                closeUsbPorts()
            Catch ex As Exception
                ' don't need to do anything here 
            End Try

            ' delete registration
            RemoveHandler SystemEvents.PowerModeChanged, AddressOf powerStateChange

            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub butExit_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' The timer is stopped during the poll so ticks do not pile up while boards enumerate. Finally
    ''' restarts it even if the poll throws.
    ''' </summary>
    Private Sub tmrUSBStatus_Tick(sender As Object, e As EventArgs) Handles tmrUSBStatus.Tick
        Try
            tmrUSBStatus.Enabled = False
            updateUsbBoardStoredCount()
        Catch ex As Exception
            ' ignore it
        Finally
            tmrUSBStatus.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless the connected board count has changed since the last call. On a change
    ''' it discards the open boards, re-reads the serial numbers, stores the new count, and rewrites
    ''' the current pattern once the form is shown. The back-to-back tab is removed for fewer than
    ''' two boards and added for two or more when the part is logic-state capable.
    ''' </summary>
    Public Sub updateUsbBoardStoredCount()

        Dim dutCnt As Integer
        If IsNothing(dutStatus) Then
            Return

        End If
        ' Only the count is compared, so swapping one board for another between ticks is not
        ' detected.
        dutCnt = dutStatus.getNumberConnectedDevices()
        ' The following is all hinging on the expectation that no one will 
        ' swap out boards of different model types once they have them connected on this PC
        If dutCnt <> FTDI_BOARDS_CONNECTED_COUNT Then
            ToolStripStatusLabel1.Text = "Reading USB Board Information..."
            ' On the first call the count holds its starting value, which is not 0, so
            ' closeUsbPorts runs, and it does nothing while dut1 and dut2 are still Nothing.
            If FTDI_BOARDS_CONNECTED_COUNT <> 0 Then
                ' we need to reload the USB interface drivers. in this case we remove the memory of the array
                closeUsbPorts()
            End If
            If Not IsNothing(dutStatus) Then
                ' Cleared so the next write builds new board objects from the refreshed serial
                ' lists.
                dut1 = Nothing
                dut2 = Nothing

                Dim usbError As String = Nothing
                dutStatus.verifyUSBConnectivity(usbError)
                ' Refilling the combo boxes fires their SelectedIndexChanged handlers, which also
                ' call closeUsbPorts.
                updateUsbBoardSerialNumbers()
                FTDI_BOARDS_CONNECTED_COUNT = dutCnt
                If (FTDI_BOARDS_CONNECTED_COUNT = 0) Then
                    ToolStripStatusLabel1.Text = "No interface found! Please connect USB Interface board #101-0653."
                    ToolStripStatusLabel1.ForeColor = peregrineColorChoices.title

                    ' Back-to-back mode needs two boards, so its tab is hidden whenever fewer are
                    ' present.
                    If TabControl1.TabPages.IndexOf(TabBackToBackDevices) >= 0 Then
                        TabControl1.TabPages.Remove(TabBackToBackDevices)
                    End If
                ElseIf FTDI_BOARDS_CONNECTED_COUNT = 1 Then
                    ToolStripStatusLabel1.Text = "USB Interface Board #101-0653 connected."
                    ToolStripStatusLabel1.ForeColor = peregrineColorChoices.title2
                    If FTDI_BOARDS_CONNECTED_COUNT < 2 Then
                        If TabControl1.TabPages.IndexOf(TabBackToBackDevices) >= 0 Then
                            TabControl1.TabPages.Remove(TabBackToBackDevices)
                        End If
                    End If
                    If formDisplayed Then
                        writeSwitchRegisters()
                    End If
                Else
                    ToolStripStatusLabel1.Text = "QTY " & FTDI_BOARDS_CONNECTED_COUNT.ToString & " USB Interface Boards #101-0653 connected."
                    If FTDI_BOARDS_CONNECTED_COUNT > 1 Then
                        Try
                            ' The tab is added only for logic-state capable parts, matching the
                            ' check at the end of cmbPartSelection_SelectedIndexChanged.
                            If LOGIC_STATE_CAPABLE And TabControl1.TabPages.IndexOf(TabBackToBackDevices) < 0 Then
                                TabControl1.TabPages.Add(TabBackToBackDevices)
                            End If
                        Catch ex As Exception
                            If TabControl1.TabPages.IndexOf(TabBackToBackDevices) < 0 Then
                                TabControl1.TabPages.Add(TabBackToBackDevices)
                            End If
                        End Try

                    End If
                    If formDisplayed Then
                        writeSwitchRegisters()
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub tmrClearStatus_Tick(sender As Object, e As EventArgs) Handles tmrClearStatus.Tick
    End Sub

#End Region

#Region "UI Function buttons"

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws the selected item as white text on a translucent grey band (alpha 170, RGB
    ''' 102,102,102) and other items as title-colored text on the normal background. The three
    ''' serial number combo boxes below use the same drawing.
    ''' </summary>
    Private Sub cmbPartSelection_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cmbPartSelection.DrawItem
        ' Index -1 is passed when there is no item to draw, such as an empty list.
        If e.Index < 0 Then Return
        Dim RectF1 As New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        Dim s As String = cmbPartSelection.GetItemText(cmbPartSelection.Items(e.Index))
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(170, 102, 102, 102)), RectF1)
            e.Graphics.DrawString(s, e.Font, Brushes.White, e.Bounds)
        Else
            e.DrawBackground()
            e.Graphics.DrawString(s, e.Font, New SolidBrush(peregrineColorChoices.title), e.Bounds)
            e.DrawFocusRectangle()
        End If
    End Sub
    Private Sub cmbDongleSn_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cmbDongleSn.DrawItem
        If e.Index < 0 Then Return
        Dim RectF1 As New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        Dim s As String = cmbDongleSn.GetItemText(cmbDongleSn.Items(e.Index))
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(170, 102, 102, 102)), RectF1)
            e.Graphics.DrawString(s, e.Font, Brushes.White, e.Bounds)
        Else
            e.DrawBackground()
            e.Graphics.DrawString(s, e.Font, New SolidBrush(peregrineColorChoices.title), e.Bounds)
            e.DrawFocusRectangle()
        End If
    End Sub

    Private Sub cmbDongle2Sn_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cmbDongle2Sn.DrawItem
        If e.Index < 0 Then Return
        Dim RectF1 As New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        Dim s As String = cmbDongle2Sn.GetItemText(cmbDongle2Sn.Items(e.Index))
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(170, 102, 102, 102)), RectF1)
            e.Graphics.DrawString(s, e.Font, Brushes.White, e.Bounds)
        Else
            e.DrawBackground()
            e.Graphics.DrawString(s, e.Font, New SolidBrush(peregrineColorChoices.title), e.Bounds)
            e.DrawFocusRectangle()
        End If
    End Sub

    Private Sub cmbDongle1Sn_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cmbDongle1Sn.DrawItem
        If e.Index < 0 Then Return
        Dim RectF1 As New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        Dim s As String = cmbDongle1Sn.GetItemText(cmbDongle1Sn.Items(e.Index))
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(170, 102, 102, 102)), RectF1)
            e.Graphics.DrawString(s, e.Font, Brushes.White, e.Bounds)
        Else
            e.DrawBackground()
            e.Graphics.DrawString(s, e.Font, New SolidBrush(peregrineColorChoices.title), e.Bounds)
            e.DrawFocusRectangle()
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim msg As String
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Peregrine Semiconductor Corp\Switch Evaluation Software", False)
            Dim regc As String = regKey.GetValue("Version").ToString()

            regKey.Close()
            If Not regc Is Nothing Then
                msg = "Contoso Switch Evaluation Software v" & regc & ControlChars.NewLine & "For more information visit http://www.contoso.example" &
                    ControlChars.NewLine & ControlChars.NewLine & "©2016-2017 Contoso Devices Inc.  All rights reserved." &
                    ControlChars.NewLine & "No reproduction without prior written consent."
            Else
                msg = "Contoso Switch Evaluation Software v" & Me.ProductVersion.Remove(5) & ControlChars.NewLine & "For more information visit http://www.contoso.example" &
                    ControlChars.NewLine & ControlChars.NewLine & "©2016-2017 Contoso Devices Inc.  All rights reserved." &
                    ControlChars.NewLine & "No reproduction without prior written consent."
            End If

        Catch ex As Exception
            msg = "Contoso Switch Evaluation Software v" & Me.ProductVersion.Remove(5) & ControlChars.NewLine & "For more information visit http://www.contoso.example" &
                ControlChars.NewLine & ControlChars.NewLine & "©2016-2017 Contoso Devices Inc.  All rights reserved." &
                ControlChars.NewLine & "No reproduction without prior written consent."
        End Try
        MessageBox.Show(msg, "Contoso Devices", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


#End Region

#Region "SW RF Tx/Rx"

    ''' <summary>
    ''' One handler serves the isolation button and all 16 port buttons. Changing the selection
    ''' raises the event on both the old and the new button, so only the newly checked one writes.
    ''' Writes are skipped before the form is shown and while a part is loading.
    ''' </summary>
    Private Sub rbIsolation_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbIsolation.CheckedChanged, rbTx9.CheckedChanged, rbTx8.CheckedChanged, rbTx7.CheckedChanged,
 rbTx6.CheckedChanged, rbTx5.CheckedChanged, rbTx4.CheckedChanged, rbTx3.CheckedChanged, rbTx2.CheckedChanged, rbTx16.CheckedChanged, rbTx15.CheckedChanged, rbTx14.CheckedChanged,
 rbTx13.CheckedChanged, rbTx12.CheckedChanged, rbTx11.CheckedChanged, rbTx10.CheckedChanged, rbTx1.CheckedChanged
        Dim rb As RadioButton = CType(sender, RadioButton)
        If formDisplayed And rb.Checked And Not PartChange Then
            writeSwitchRegisters()
        End If
    End Sub

#End Region

#Region "Logic State Routine"
    ''' <summary>
    ''' Rewrites the pattern with the new logic state. For parts whose logic state cannot be set by
    ''' the board, the user is also told to move the jumper by hand.
    ''' </summary>
    Private Sub cbLogicState_CheckedChanged(sender As Object, e As EventArgs) Handles cbLogicState.CheckedChanged
        If formDisplayed And Not PartChange Then
            writeSwitchRegisters()
            If LOGIC_STATE_CAPABLE And Not LOGIC_STATE_CONTROL_CAPABLE Then
                Dim msg As String
                If TabControl1.SelectedTab.Name = "TabSingleDevice" Then
                    msg = "Please configure the shorting bar jumper on the EVK to match the image"
                Else
                    msg = "Please configure the shorting bar jumper on both of the EVK's to match the images"
                End If
                MessageBox.Show(msg, "Configure Shorting Bar Jumper", MessageBoxButtons.OK)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Loads the selected part. It reads the matching .usb5 vector file and the logic-state images,
    ''' runs SetupUI, and rebuilds the coordinate dictionaries for the drawing. It then saves the
    ''' part name in the registry, picks a default port and writes it. PartChange is held True until
    ''' the coordinate dictionaries exist, because every write also redraws from them.
    ''' </summary>
    Private Sub cmbPartSelection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPartSelection.SelectedIndexChanged
        ' purpose of this sub is to reconfigure the screen for a newly selected part. 
        '   a new image is needed, the labels have to be changed, new setup info, closing the older part
        ' and starting the new part.

        Dim strFilename As String
        Dim XferFile As String

        Dim YBaseLoc As Integer
        Dim YOffset As Integer
        Dim YSwitchBaseLoc As Integer
        Dim rowNo As Integer
        Dim keyStr As Integer
        Dim ifilename As String
        Dim fi As FileInfo

        Try
            PartChange = True
            ' When the part is updated this sub should be called
            ' determine new Image to display

            strFilename = VectorFilesAvail(cmbPartSelection.SelectedIndex).FullName
            ' Load the new vector file
            VectorFile = New PartVectorContainer(PINMAP)

            ' Removing the last four characters and adding "usb5" rebuilds the same path, e.g.
            ' "C:\parts\x.usb5" becomes "C:\parts\x." and then "C:\parts\x.usb5".
            XferFile = Strings.Left(strFilename, strFilename.Length - 4) & "usb5"
            VectorFile.LoadTestVectorV5(XferFile, Nothing)

            ' Reload the image dictionary
            ImageDictionary.Clear()
            ' Only load if enabled by the vector file
            DISPLAY_LS_IMAGES = False
            If VectorFile.LogicStateImageDisplayEnabled And VectorFile.logicStateImages.Keys.Count > 0 Then

                ' Check to see if the dircetory containging the image exists
                If Not ImageDirectory.Exists Then
                    MessageBox.Show("The directory containging the images for logic state selection cannot be found." & ControlChars.NewLine & ImageDirectory.ToString & ControlChars.NewLine & ControlChars.NewLine & "Images will not be displayed.", "Image directory missing", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    Dim allFilesFound As Boolean = True
                    ' Each key is a logic-state value (0 or 1) and each value a file name in the
                    ' Images folder next to the executable; a missing file gets the placeholder
                    ' image.
                    For Each keyStr In VectorFile.logicStateImages.Keys
                        ifilename = VectorFile.logicStateImages(keyStr)
                        fi = New FileInfo(IO.Path.Combine(ImageDirectory.ToString, ifilename))
                        If Not fi.Exists Then
                            ImageDictionary.Add(keyStr, My.Resources.ImageNotAvailable)
                        Else
                            ImageDictionary.Add(keyStr, Image.FromFile(fi.ToString))
                        End If
                    Next
                    DISPLAY_LS_IMAGES = allFilesFound
                End If
            End If

            ' ask the vACTIVE? reader if and how many switches
            SetupUI()

            ' find my switch location points.
            textPointDict.Clear()
            switchPointDict.Clear()
            imageSwitchXDict.Clear()
            imageSwitchYDict.Clear()
            imageTextXDict.Clear()
            imageTextYDict.Clear()
            ' Fixed X positions: key 1 is the left column and key 2 the right, for both switch
            ' images and labels.
            imageSwitchXDict.Add(1, 52)
            imageSwitchXDict.Add(2, 99)
            imageTextXDict.Add(1, 22)
            imageTextXDict.Add(2, 150)

            ' define the sizes
            ' use 16 x TX2 image

            X_LOC_COMMON = 85 ' location for the COMMON port on the switch image.
            Y_LOC_COMMON = 7 ' location for the COMMON port on the switch image.

            ' Row spacing shrinks as ports increase so all rows fit the background. Rows =
            ' Ceiling(N/2); the text sits 10 pixels below the switch row in every case.
            If (NUM_RF_PORTS <= 2) Then
                YBaseLoc = 160
                YSwitchBaseLoc = 150
                YOffset = 0
            ElseIf (NUM_RF_PORTS <= 4) Then
                YBaseLoc = 75
                YSwitchBaseLoc = 65
                YOffset = 85
            ElseIf (NUM_RF_PORTS <= 6) Then
                YBaseLoc = 60
                YSwitchBaseLoc = 50
                YOffset = 50
            ElseIf (NUM_RF_PORTS <= 8) Then
                YBaseLoc = 55
                YSwitchBaseLoc = 45
                YOffset = 35
            ElseIf (NUM_RF_PORTS <= 10) Then
                YBaseLoc = 40
                YSwitchBaseLoc = 30
                YOffset = 30
            ElseIf (NUM_RF_PORTS <= 12) Then
                YBaseLoc = 35
                YSwitchBaseLoc = 25
                YOffset = 25
            Else
                YBaseLoc = 42
                YSwitchBaseLoc = 32
                YOffset = 35
            End If

            rowNo = 1

            ' One row per pair of ports. Example: N = 6 gives three rows with switch Y 50, 100,
            ' 150 and text Y 60, 110, 160.
            For i As Integer = 1 To NUM_RF_PORTS Step 2
                imageSwitchYDict.Add(rowNo, YSwitchBaseLoc + (rowNo - 1) * YOffset)
                imageTextYDict.Add(rowNo, YBaseLoc + (rowNo - 1) * YOffset)
                rowNo += 1
            Next

            rowNo = 1
            ' Left column: port number equals row number, so ports 1…Ceiling(N/2) run from top to
            ' bottom.
            For i As Integer = 1 To NUM_RF_PORTS Step 2
                switchPointDict.Add(rowNo, New Point(imageSwitchXDict(1), imageSwitchYDict(rowNo)))
                textPointDict.Add(rowNo, New PointF(imageTextXDict(1), imageTextYDict(rowNo)))
                rowNo += 1
            Next
            If NUM_RF_PORTS > 1 Then
                rowNo = 1
                ' Right column counts down from the top. For N = 6, port 6 is in row 1, port 5 in
                ' row 2 and port 4 in row 3; for N = 5, ports 5 and 4 fill rows 1 and 2. A single
                ' port gets no right column.
                For i As Integer = NUM_RF_PORTS To CInt(Math.Ceiling(NUM_RF_PORTS / 2)) + 1 Step -1
                    switchPointDict.Add(i, New Point(imageSwitchXDict(2), imageSwitchYDict(rowNo)))
                    textPointDict.Add(i, New PointF(imageTextXDict(2), imageTextYDict(rowNo)))
                    rowNo += 1
                Next
            End If

            ' Cleared before the default port is checked below, so that selection is allowed to
            ' write to the board.
            PartChange = False
            Try
                Dim ss As String
                ss = cmbPartSelection.Items(cmbPartSelection.SelectedIndex).ToString
                ' Saves the part name under the current user's key, creating the key first if the
                ' value is absent; ScanFiles reads it back at the next start.
                If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Peregrine Semiconductor Corp\Switch Evaluation Software\UserInterface", "PartNumber", Nothing) Is Nothing Then
                    My.Computer.Registry.CurrentUser.CreateSubKey("Software\Peregrine Semiconductor Corp\Switch Evaluation Software\UserInterface").Close()
                End If
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Peregrine Semiconductor Corp\Switch Evaluation Software\UserInterface", "PartNumber", ss)
            Catch ex As Exception
                ' ignore registry errors
            End Try

            ' Selects isolation when the part supports it, otherwise port 1, so a new part starts
            ' from a known state.
            If rbIsolation.Visible Then
                rbIsolation.Checked = True
            Else
                rbTx1.Checked = True
            End If

            If formDisplayed Then
                writeSwitchRegisters()
            End If

            ' Enable/disable stuff based on capabilities.
            If LOGIC_STATE_CAPABLE Then
                If FTDI_BOARDS_CONNECTED_COUNT > 1 Then
                    If TabControl1.TabPages.IndexOf(TabBackToBackDevices) < 0 Then
                        TabControl1.TabPages.Add(TabBackToBackDevices)
                    End If
                End If
            Else
                If TabControl1.TabPages.IndexOf(TabBackToBackDevices) >= 0 Then
                    TabControl1.TabPages.Remove(TabBackToBackDevices)
                End If
            End If
        Catch ex As Exception
            ' Any failure during loading clears the flag so the controls keep working with
            ' whatever state was reached.
            PartChange = False
        End Try
    End Sub

    ''' <summary>
    ''' Lists every *.usb5 file in the executable's folder as a part name and selects the part saved
    ''' in the registry, or the first file. Setting SelectedIndex triggers the part load. With no
    ''' files the list is left untouched.
    ''' </summary>
    Private Sub ScanFiles(Optional ByRef DefaultFile As String = "")
        '
        ' this sub populates the drop down part selection box and selects
        ' the part stored in the registry, if any
        '

        Dim desFile As FileInfo
        Dim registryVal As String
        Dim idx As Integer

        Try
            VectorFilesAvail = HomeInfo.GetFiles("*.usb5")
            If VectorFilesAvail.Length = 0 Then
                ' tell the user they to put files in there :)
                Return
            End If


            cmbPartSelection.Items.Clear()
            For Each desFile In VectorFilesAvail
                ' Removes the five-character ".usb5" extension, e.g. "part.usb5" gives "part".
                cmbPartSelection.Items.Add(Strings.Left(desFile.Name, Len(desFile.Name) - 5))
            Next

            Try
                ' A missing registry value returns Nothing, so ToString throws and the Catch
                ' selects the first file.
                registryVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Peregrine Semiconductor Corp\Switch Evaluation Software\UserInterface", "PartNumber", Nothing).ToString
                If (Not registryVal Is Nothing) And cmbPartSelection.Items.Contains(registryVal) Then
                    ' The combo box was filled in file order, so the item index is also the index
                    ' into VectorFilesAvail.
                    idx = cmbPartSelection.Items.IndexOf(registryVal)
                    DefaultFile = VectorFilesAvail(idx).FullName
                    cmbPartSelection.SelectedIndex = idx
                Else
                    ' use the first device
                    DefaultFile = VectorFilesAvail(0).FullName
                    cmbPartSelection.SelectedIndex = 0
                End If
            Catch ex As Exception
                DefaultFile = VectorFilesAvail(0).FullName
                cmbPartSelection.SelectedIndex = 0
            End Try


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads "key: value" lines from the part description to set the port count, digital bit count,
    ''' capability flags, interface type and port label. It then places the isolation button, the
    ''' logic-state checkbox and one radio button per port, and shows only the declared V-bit boxes.
    ''' A parse failure stops the setup quietly, keeping the values read so far.
    ''' </summary>
    Private Sub SetupUI()
        ' 
        ' This sub should be called after a new vector file is loaded to 
        ' setup the UI. Changes include labels, number of switches, number of control 
        ' bits, logic state control, isolation control and debug capability. 
        '
        Dim Desc() As String
        Dim WordPos As Integer
        Dim WordLen As Integer
        Dim LexItem As String
        Dim rbYLocation As Integer

        Dim controlSpacing As Integer = 17 ' the dist. between controls on the screen
        Try
            Desc = Split(VectorFile.Description, ControlChars.NewLine)

            ' parse the description
            For Each item In Desc
                ' Each search takes the first line containing the key, in any letter case.
                ' Example: "RF Ports: 6" takes the text after the colon, " 6", which Byte.Parse
                ' accepts with the leading space, giving 6.
                If item.ToLower.Contains("digital bits") Then
                    WordPos = item.IndexOf(":") + 1
                    WordLen = item.Length
                    LexItem = item.Substring(WordPos, WordLen - WordPos)
                    NUM_DIG_BITS = Byte.Parse(LexItem)
                    Exit For
                End If
            Next

            For Each item In Desc
                If item.ToLower.Contains("rf ports") Then
                    WordPos = item.IndexOf(":") + 1
                    WordLen = item.Length
                    LexItem = item.Substring(WordPos, WordLen - WordPos)
                    NUM_RF_PORTS = Byte.Parse(LexItem)
                    Exit For
                End If
            Next

            For Each item In Desc
                If item.ToLower.Contains("isolation state capable") Then
                    WordPos = item.IndexOf(":") + 1
                    WordLen = item.Length
                    LexItem = item.Substring(WordPos, WordLen - WordPos)
                    ISOLATION_STATE_CAPABLE = Boolean.Parse(LexItem)
                    Exit For
                End If
            Next


            For Each item In Desc
                If item.ToLower.Contains("logic state capable") Then
                    WordPos = item.IndexOf(":") + 1
                    WordLen = item.Length
                    LexItem = item.Substring(WordPos, WordLen - WordPos)
                    LOGIC_STATE_CAPABLE = Boolean.Parse(LexItem)
                    Exit For
                End If
            Next

            For Each item In Desc
                ' Checked apart from "logic state capable" because it sets a separate flag:
                ' whether the board can set the logic state or the user must move a jumper.
                If item.ToLower.Contains("logic state control") Then
                    WordPos = item.IndexOf(":") + 1
                    WordLen = item.Length
                    LexItem = item.Substring(WordPos, WordLen - WordPos)
                    LOGIC_STATE_CONTROL_CAPABLE = Boolean.Parse(LexItem)
                    Exit For
                End If
            Next

            ' determine the interface type from the description
            For Each item In Desc
                ' Matches the first line containing "interface" anywhere in it; the value is
                ' trimmed and upper-cased before being compared.
                If item.ToLower.Contains("interface") Then
                    WordPos = item.IndexOf(":") + 1
                    WordLen = item.Length
                    LexItem = item.Substring(WordPos, WordLen - WordPos).Trim.ToUpper
                    If String.Compare(LexItem, "GPIO") = 0 Then
                        DUT_INTERFACE_TYPE = DUT_INTERFACE.GPIO
                    ElseIf String.Compare(LexItem, "SPI") = 0 Then
                        DUT_INTERFACE_TYPE = DUT_INTERFACE.SPI
                    ElseIf String.Compare(LexItem, "MIPI") = 0 Then
                        DUT_INTERFACE_TYPE = DUT_INTERFACE.MIPI
                    Else
                        ' do nothing. the program currently only supports GPIO
                    End If
                    Exit For
                End If
            Next
            For Each item In Desc
                If item.ToLower.Contains("switch label") Then
                    WordPos = item.IndexOf(":") + 1
                    WordLen = item.Length
                    switchLabel = item.Substring(WordPos, WordLen - WordPos).Trim.ToUpper
                    Exit For
                End If
            Next
            txtDetails.Text = VectorFile.Description
            ' Now we must configure the UI according to the reported UI
            If ISOLATION_STATE_CAPABLE Or LOGIC_STATE_CAPABLE Then
                ' Moves the first control down so fewer ports start lower. Example: N = 6 with a
                ' capability gives CInt(2.5) = 2 (banker's rounding), so 2 × 17 = 34; without one
                ' it is CInt(3.5) = 4, so 68, which leaves room for the isolation row.
                rbYLocation = CInt((16 - NUM_RF_PORTS) / 4) * controlSpacing
            Else
                rbYLocation = CInt((16 - NUM_RF_PORTS) / 4 + 1) * controlSpacing
            End If
            ' Set logic control and isolation capability
            If Not ISOLATION_STATE_CAPABLE Then
                ' Without isolation the button is hidden and port 1 is selected, so a port is
                ' still always checked.
                rbIsolation.Checked = False
                rbIsolation.Visible = False
                rbTx1.Checked = True
            Else
                rbIsolation.Location = New Point(rbIsolation.Location.X, rbYLocation)
                rbIsolation.Visible = True
                rbIsolation.Checked = True
            End If

            ' if there is logic state control then we show the logic state checkbox
            If Not LOGIC_STATE_CAPABLE Then
                cbLogicState.Visible = False
                cbLogicState.Checked = False
            Else
                cbLogicState.Location = New Point(cbLogicState.Location.X, rbYLocation)
                cbLogicState.Visible = True
                cbLogicState.Checked = False
            End If

            ' The isolation button and the logic-state checkbox share one row, so the port buttons
            ' start one spacing below it.
            If ISOLATION_STATE_CAPABLE Or LOGIC_STATE_CAPABLE Then
                rbYLocation = rbYLocation + controlSpacing
            End If

            ' enable the RF radio buttons based on the number of reported ports
            For i As Integer = 0 To 15
                If i < NUM_RF_PORTS Then
                    radioButtonsList(i).Visible = True
                    radioButtonsList(i).Text = switchLabel & (i + 1).ToString
                    radioButtonsList(i).Location = New Point(radioButtonsList(i).Location.X, rbYLocation)
                    If (i And 1) = 1 Then rbYLocation = rbYLocation + controlSpacing
                Else
                    radioButtonsList(i).Visible = False
                End If
            Next

            ' enable the vbits based on the number reported
            If NUM_DIG_BITS = 4 Then
                tbV4.Visible = True
                lblV4.Visible = True
                tbV3.Visible = True
                lblV3.Visible = True
                tbV2.Visible = True
                lblV2.Visible = True
                tbV1.Visible = True
                lblV1.Visible = True
            ElseIf NUM_DIG_BITS = 3 Then
                tbV4.Visible = False
                lblV4.Visible = False
                tbV3.Visible = True
                lblV3.Visible = True
                tbV2.Visible = True
                lblV2.Visible = True
                tbV1.Visible = True
                lblV1.Visible = True
            ElseIf NUM_DIG_BITS = 2 Then
                tbV4.Visible = False
                lblV4.Visible = False
                tbV3.Visible = False
                lblV3.Visible = False
                tbV2.Visible = True
                lblV2.Visible = True
                tbV1.Visible = True
                lblV1.Visible = True
            Else
                tbV4.Visible = False
                lblV4.Visible = False
                tbV3.Visible = False
                lblV3.Visible = False
                tbV2.Visible = False
                lblV2.Visible = False
                tbV1.Visible = True
                lblV1.Visible = True
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the index of the first entry equal to text, ignoring case and surrounding spaces. It
    ''' throws when there is no match, and updateControlBitsDisplay relies on that to show "~".
    ''' </summary>
    Public Function findStringIdx(ByRef passedArray() As String, ByRef text As String) As Integer
        For i As Integer = 0 To passedArray.Length - 1
            If passedArray(i).ToLower.Trim = text.ToLower.Trim Then Return i
        Next
        ' if we didn't find it throw an exception
        Throw New System.Exception("String not found in array")
    End Function

    ''' <summary>
    ''' Switching between single and back-to-back tabs changes which board or boards are driven and
    ''' which diagram is shown, so it redraws and rewrites.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        createBitmap()
        If formDisplayed Then
            writeSwitchRegisters()
        End If
    End Sub

    Private Sub cmbDongle1Sn_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim b1 As Boolean = cmbDongle1Sn.Items.Count > 0
        Dim b2 As Boolean = cmbDongle2Sn.Items.Count > 0
        Dim b3 As Boolean = cmbDongle1Sn.SelectedIndex > -1
        Dim b4 As Boolean = cmbDongle2Sn.SelectedIndex > -1
        If b1 And b2 And b3 And b4 Then
            If cmbDongle1Sn.Items(cmbDongle1Sn.SelectedIndex).ToString = "None" Then
                Exit Sub
            End If
            If cmbDongle1Sn.Items(cmbDongle1Sn.SelectedIndex).ToString = cmbDongle2Sn.Items(cmbDongle2Sn.SelectedIndex).ToString Then
                MessageBox.Show("Please select a unique USB Board serial number for Device 1.", "Duplicate USB Board Serial Number", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    Private Sub cmbDongle2Sn_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim b1 As Boolean = cmbDongle1Sn.Items.Count > 0
        Dim b2 As Boolean = cmbDongle2Sn.Items.Count > 0
        Dim b3 As Boolean = cmbDongle1Sn.SelectedIndex > -1
        Dim b4 As Boolean = cmbDongle2Sn.SelectedIndex > -1
        If b1 And b2 And b3 And b4 Then
            If cmbDongle2Sn.Items(cmbDongle2Sn.SelectedIndex).ToString = "None" Then
                Exit Sub
            End If
            If cmbDongle2Sn.Items(cmbDongle2Sn.SelectedIndex).ToString = cmbDongle1Sn.Items(cmbDongle1Sn.SelectedIndex).ToString Then
                MessageBox.Show("Please select a unique USB Board serial number for Device 2.", "Duplicate USB Board Serial Number", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Paints the tabs: the selected one gets a white background and the others a faint red tint
    ''' (alpha 30). Owner drawing is switched on in Form1_Load.
    ''' </summary>
    Private Sub TabControl1_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        Dim g As Graphics = e.Graphics
        Dim tp As TabPage = TabControl1.TabPages(e.Index)
        Dim br As Brush

        Dim sf As New StringFormat
        ' The text area is moved 2 pixels down and centered both ways.
        Dim r As New RectangleF(e.Bounds.X, e.Bounds.Y + 2,
                                e.Bounds.Width, e.Bounds.Height - 2)

        Dim currTab As Rectangle

        Dim s As String = tp.Text

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        If (TabControl1.SelectedIndex = e.Index) Then 'if selected index is equal to currently drawing index
            br = New SolidBrush(Color.White)
            g.FillRectangle(br, e.Bounds)
            br = New SolidBrush(peregrineColorChoices.title2)
            g.DrawString(s, TabControl1.Font, br, r, sf)
        Else
            br = New SolidBrush(Color.FromArgb(30, 204, 0, 0))
            currTab = e.Bounds
            ' Grown by 2 pixels so the tint covers the strip under an unselected tab.
            currTab.Height += 2
            g.FillRectangle(br, currTab) 'set the background color of tabpage
            br = New SolidBrush(peregrineColorChoices.title2)
            g.DrawString(s, TabControl1.Font, br, r, sf)
        End If
    End Sub

#End Region

#Region "Sleep and Power State"
    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds.
    ''' </summary>
    Public Shared Sub Sleep(ByVal lngMilliseconds As Integer)
        Threading.Thread.Sleep(lngMilliseconds)
    End Sub

    ''' <summary>
    ''' Releases the boards before standby or hibernate and restarts polling on resume. The next
    ''' poll then sees the boards again and refreshes them.
    ''' </summary>
    Private Sub powerStateChange(sender As Object, e As Microsoft.Win32.PowerModeChangedEventArgs)
        '
        ' This sub will turn the timer off, wait for 2 seconds and then resume.
        '
        If (e.Mode = PowerModes.Resume) Then
            ' Waits 2 seconds so the USB boards can come back before the timer polls them.
            Sleep(2000)
            ' ---- Power is returning ----
            ' Wait a little to let the USB interface come back online
            tmrUSBStatus.Enabled = True

        ElseIf (e.Mode = PowerModes.[Suspend]) Then

            tmrUSBStatus.Enabled = False
            closeUsbPorts()
            '---- Power is going into standby or hibernate.  Release the board ----
        End If

    End Sub
#End Region

#Region "old Event Handlers will be deleted"
    ''' <summary>
    ''' A new serial number means a different board, so the open one is closed; the next write opens
    ''' the board now selected.
    ''' </summary>
    Private Sub cmbDongleSn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDongleSn.SelectedIndexChanged
        closeUsbPorts()
    End Sub

    ''' <summary>
    ''' Closes the open boards, then moves device 2 off the board chosen for device 1. If device 2
    ''' was on index 0 it moves to 1, otherwise to 0. Changing that selection fires the other
    ''' handler, which finds the two now differ and stops.
    ''' </summary>
    Private Sub cmbDongle1Sn_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmbDongle1Sn.SelectedIndexChanged
        closeUsbPorts()
        If formDisplayed And cmbDongle1Sn.Items.Count > 1 And cmbDongle2Sn.Items.Count > 1 And cmbDongle1Sn.SelectedIndex >= 0 And cmbDongle2Sn.SelectedIndex >= 0 Then
            If cmbDongle1Sn.Items(cmbDongle1Sn.SelectedIndex).ToString = cmbDongle2Sn.Items(cmbDongle2Sn.SelectedIndex).ToString Then
                'Do not allow the same board for both devices
                If cmbDongle2Sn.SelectedIndex = 0 Then
                    cmbDongle2Sn.SelectedIndex = 1
                Else
                    cmbDongle2Sn.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the handler above: a clash moves device 1 to index 1 if it was on 0, otherwise to
    ''' index 0.
    ''' </summary>
    Private Sub cmbDongle2Sn_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmbDongle2Sn.SelectedIndexChanged
        closeUsbPorts()
        If formDisplayed And cmbDongle1Sn.Items.Count > 1 And cmbDongle2Sn.Items.Count > 1 And cmbDongle1Sn.SelectedIndex >= 0 And cmbDongle2Sn.SelectedIndex >= 0 Then
            If cmbDongle2Sn.Items(cmbDongle2Sn.SelectedIndex).ToString = cmbDongle1Sn.Items(cmbDongle1Sn.SelectedIndex).ToString Then
                'Do not allow the same board for both devices
                If cmbDongle1Sn.SelectedIndex = 0 Then
                    cmbDongle1Sn.SelectedIndex = 1
                Else
                    cmbDongle1Sn.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus is moved to the details box whenever a V-bit box is entered, so those boxes stay
    ''' display only.
    ''' </summary>
    Private Sub tbV1_Enter(sender As Object, e As EventArgs) Handles tbV4.Enter, tbV3.Enter, tbV2.Enter, tbV1.Enter
        txtDetails.Focus()
    End Sub

#End Region

End Class
