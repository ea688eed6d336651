Public Class ParallelDongleClass
    Inherits PeregrineFtdiFunctions

    '******************************************************************
    'purpose:   This class has been derived to recognize that the rules
    '           for thread safety should only be enforced with the serial 
    '           reader/writer activities. An parallel-only version of the
    '           instrument has been created for the 1.3 release of the
    '           software only. This required significant changes in the
    '           original .NET FTDI Class.
    '******************************************************************

    'Const for board 5 continuous writes FTDI consistency issues
    Private Const RETRY_COUNT As Integer = 5
    Private RETRY_PAUSE As Integer = 50

    Private _serialNumber As String = ""

    ' Data bit constants for Parallel In/Out operations
    Public Const D0 As Byte = 1
    ''' <summary>
    ''' Each constant is a single bit, so they combine with Or, e.g. D0 Or D2 gives 5.
    ''' </summary>
    Public Const D1 As Byte = 2
    Public Const D2 As Byte = 4
    Public Const D3 As Byte = 8
    Public Const D4 As Byte = 16
    Public Const D5 As Byte = 32
    Public Const D6 As Byte = 64
    Public Const D7 As Byte = 128

    ''' <summary>
    ''' Always 0, whatever devices are attached.
    ''' </summary>
    Public ReadOnly Property currentTmIndex() As Integer
        ' ***************************************************************************
        ' *
        ' *   Public Property: CurrentTMIndex
        ' *            System Object dominant to individual instrument
        ' *            Needed for regulating communications to instruments that
        ' *            with multiple instruments in a chain
        ' *
        ' ***************************************************************************
        Get
            ' Always return zero
            ' This is a Chip-Level Object and is not responsible 
            ' for instruments in the test chain
            Return 0

        End Get
    End Property

    ''' <summary>
    ''' When True, closeUsbPort does not close the device, so it stays open between writeVector
    ''' calls.
    ''' </summary>
    Public Property LeavePortOpen() As Boolean
        ' ***************************************************************************
        ' *
        ' *   Public Property: LeavePortOpen Boolean
        ' *            Returns leave port open status (boolean)
        ' *            Sets leave port open Value
        ' *
        ' ***************************************************************************
        Get
            Return _USB_LEAVE_PORT_OPEN
        End Get

        Set(ByVal value As Boolean)
            _USB_LEAVE_PORT_OPEN = value
        End Set
    End Property

    Public ReadOnly Property USBportOpen() As Boolean
        ' ***************************************************************************
        ' *
        ' *   Public Property: USBportOpen boolean
        ' *            Returns USB Port Status
        ' *
        ' ***************************************************************************
        Get
            Return (portOpen)
        End Get
    End Property

    Public ReadOnly Property USBReady() As Boolean
        ' ***************************************************************************
        ' *
        ' *   Public Property: USBReady
        ' *            Returns status internal connectivity was 
        ' *            verified during initialization
        ' *
        ' ***************************************************************************
        Get
            Return USBConnect
        End Get
    End Property

    Public ReadOnly Property attachedBoardCount() As Integer
        ' ***************************************************************************
        ' *
        ' *   Public Property: attachedBoardCount()
        ' *            Returns number of total devices on the USB ports
        ' *            Dongle and Instrument
        ' *
        ' ***************************************************************************
        Get
            Return attachedDeviceCount
        End Get
    End Property

    ''' <summary>
    ''' Both status flags are cleared before verifyUSBConnectivity runs, and the serial number is
    ''' stored only after that call returns.
    ''' </summary>
    Public Sub New(ByRef dongleSerialNumber As String)
        ' ***************************************************************************
        ' *
        ' *   Public Constructor: New(dongleSerialNumber)
        ' *            Instantiation of the device from systems object
        ' *
        ' *   Arguments:
        ' *            dongleSerialNumber = serial number of the dongle for parallel
        ' *                                  port instruments
        ' *
        ' *   Returns:
        ' *           none
        ' *
        ' ***************************************************************************

        portOpen = False
        USBConnect = False
        ' Initialize the connectivity issues for this USB chain
        verifyUSBConnectivity(dongleSerialNumber)
        _serialNumber = dongleSerialNumber
    End Sub

    Public Function openUsbPort(ByVal desiredSerialNumber As String) As Boolean
        ' ***************************************************************************
        ' *
        ' *   Public Function: openUsbPort(desiredSerialNumber)
        ' *            Opens USB Port
        ' *            If the USB dongle is not connected, then the
        ' *            function returns False
        ' *
        ' *   Arguments:
        ' *            desiredSerialNumber = dongle serial number
        ' *
        ' *   Returns:
        ' *           ReturnValue = True / False
        ' *
        ' ***************************************************************************
        Dim status As String
        Dim ftdiResult As Integer
        Dim i As Integer

        ' When a different serial number is requested, the open port is closed first. The
        ' leave-open flag is cleared only around that close and then set again, so the caller's
        ' setting still applies to the port opened next.
        If USBConnect And portOpen And desiredSerialNumber <> openSerialNumber Then
            ' Check to see if the desired port is already open
            ' If it is open, then do not re-open the port
            If _USB_LEAVE_PORT_OPEN Then
                ' The desired port will always be opened at the beginning
                _USB_LEAVE_PORT_OPEN = False
                CloseFTDI()
                _USB_LEAVE_PORT_OPEN = True
            Else
                ' Close the port if it is not to be left open
                CloseFTDI()
            End If

        End If

        If USBConnect And Not portOpen Then

            ' At most 50 attempts are made, with no pause between them. After the 50th failure the
            ' function returns False.
            For i = 0 To 50
                ' Open FTDI Device, leave open
                status = OpenFTDI(desiredSerialNumber, "")
                ' Any status that does not begin with FAILURE counts as success. Case and
                ' surrounding spaces are ignored.
                If Not status.Trim().ToUpper.StartsWith("FAILURE") Then
                    Exit For
                End If
                If i = 49 Then
                    Return (False)
                End If
            Next
            ' Set the IO control byte for the 8bits
            If FT_Description = "FT232R USB UART" Then
                ' 255(dec) = FF(hex) = 11111111(binary)
                ' 4(Dec) = 4(hex) = 00000100 (bin)
                ' Outputs 0 - 5 on FT232R are actually inputs and 6, 7 are outputs [values = 0]
                Set_USB_Device_Bit_Mode(255, 4)
                ' Only a few BAUD values are supported by the mode we are using in this mode
                ' NO WAIT for empty receive buffer or out transmit buffer in the
                ' DataWrite(Of ) Routine.... It is told to wait and we get the bytes back
                ' The baud rate set here is sooo fast that we don't realize any performance
                ' rate by going super-fast here
                FT_Current_Baud = FT_BAUD_921600
                ' This call takes no argument, so FT_Current_Baud must be assigned before it.
                Set_USB_Device_Baud_Rate()
                ' Check connectivity of USB Device
                ftdiResult = FT_GetStatus(FT_Handle, FT_RxQ_Bytes, FT_TxQ_Bytes, FT_EventStatus)
                ' A nonzero status means the device is not usable. The port is closed and False
                ' returned before portOpen is set, so the next call tries to open it again.
                If (ftdiResult <> 0) Then
                    CloseFTDI()
                    Return (False)
                End If
            End If
            ' Devices with any other description are marked open without the bit mode or baud rate
            ' being set.
            portOpen = True
            ' writeVector opens the port with this serial number on later calls.
            _serialNumber = desiredSerialNumber
        End If
        Return (USBConnect)
    End Function

    ''' <summary>
    ''' Always returns True. The device is closed only when LeavePortOpen is False.
    ''' </summary>
    Public Function closeUsbPort() As Boolean
        ' ***************************************************************************
        ' *
        ' *   Public Function: closeUsbPort()
        ' *            Closes USB Port
        ' *            If the USB dongle is not connected, then the
        ' *            function returns False
        ' *
        ' *   Arguments:
        ' *            NONE
        ' *
        ' *   Returns:
        ' *           ReturnValue = True / False
        ' *
        ' ***************************************************************************
        If Not _USB_LEAVE_PORT_OPEN Then
            CloseFTDI()
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Each call opens the port, writes and then closes it, subject to LeavePortOpen. Failures to
    ''' open or close show a modal message box and return False. Otherwise the result of
    ''' OutputVector is returned.
    ''' </summary>
    Public Function writeVector(ByRef bits() As Byte, ByRef length As Integer) As Boolean
        ' ***************************************************************************
        ' *
        ' *   Public Function: writeVector(bits(),length)
        ' *            Main routine for serial command issuing
        ' *
        ' *   Arguments:
        ' *            bits() = bits to be written (single byte array)
        ' *            length = length of the bit stream buffer
        ' *                     in BIT NUMBERS (i.e. 20 BITS)
        ' *
        ' *   Returns:
        ' *           ReturnValue = no particular return value
        ' *
        ' ***************************************************************************
        Dim ReturnValue As Boolean
        Dim portResult As Boolean
        Dim closeResult As Boolean

        portResult = openUsbPort(_serialNumber)
        If Not portResult Then
            MessageBox.Show("Unable to open USB Device", "Device Open Failure", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return (False)
        End If

        ' Write the data bytes
        ReturnValue = OutputVector(bits, bits.Length)

        closeResult = closeUsbPort()
        If Not closeResult Then
            MessageBox.Show("Unable to close USB Device", "Device Open Failure", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return (False)
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Only the FT232R description is handled. For any other device nothing is written and False is
    ''' returned.
    ''' </summary>
    Public Function OutputVector(ByVal BitStream() As Byte, ByVal Size As Integer) As Boolean
        ' ***************************************************************************
        ' *
        ' *   Public Function: OutputVector(BitStream(),Size)
        ' *            Main routine for serial command issuing
        ' *
        ' *   Arguments:
        ' *            BitStream() = bits to be written (single byte array)
        ' *            length = size of the bit stream buffer
        ' *                     in BIT NUMBERS (i.e. 20 BITS)
        ' *
        ' *   Returns:
        ' *           OutputVector = no particular return value
        ' *
        ' ***************************************************************************
        Dim I As Integer
        Dim Result As Integer
        Dim BytesWritten As Boolean
        Dim InnerLoop As Integer

        If FT_Description = "FT232R USB UART" Then
            ' this piece of hardware is not as compatible as it could be with most FTDI BITMODES
            For I = 0 To Size - 1
                ' Size must not exceed the length of BitStream or the capacity of FT_Out_Buffer.
                FT_Out_Buffer(I) = BitStream(I)
            Next
            BytesWritten = Write_Data_Bytes(Size)
            If Not BytesWritten Then Return (False)

            ' The status is polled up to 11 times with 50 ms sleeps, so the wait lasts at most
            ' about 550 ms. True is returned as soon as the status is 0 and the transmit queue is
            ' empty.
            For InnerLoop = 0 To 10
                Result = FT_GetStatus(FT_Handle, FT_RxQ_Bytes, FT_TxQ_Bytes, FT_EventStatus)
                If ((0 = Result) And (0 = FT_TxQ_Bytes)) Then
                    Return (True)
                End If
                ' Pause 50 msec between retries until we have temrinated the loop above
                Sleep(50)
            Next
            ' False here means the transmit queue did not drain in time or the status call kept
            ' failing. The bytes may still have been sent.
            Return (False)
        Else
            Return (False)
        End If

    End Function
End Class
