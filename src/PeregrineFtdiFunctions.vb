''' <summary>
''' Finds, opens, checks and closes an FTDI USB serial adapter through driver calls and fields
''' inherited from D2XX_Unit_NET, and keeps named tables that map board pin designators to
''' single-bit line codes. GetFTDISerialNumbersByModel lists the serials of adapters whose
''' description matches. verifyUSBConnectivity uses that list to open each candidate with the
''' serial-number OpenFTDI, query it, and close it again. Both OpenFTDI overloads call CloseFTDI
''' first, then wait for an adapter, open it, set timeouts and latency, and purge, retrying failed
''' steps with 100 ms sleeps. The methods share FT_Handle, FT_Status, FT_Serial_Number and
''' FT_Description from the base, plus the portOpen, USBConnect and openSerialNumber flags kept
''' here.
''' </summary>
Public Class PeregrineFtdiFunctions
    Inherits D2XX_Unit_NET
    ''' <summary>
    ''' Device count stored by verifyUSBConnectivity. When the next count equals it, that method
    ''' returns at once without opening anything. It is set to 0 when no adapter is found.
    ''' </summary>
    Public attachedDeviceCount As Integer = 0
    ''' <summary>
    ''' Set True only by verifyUSBConnectivity, after an adapter opens and answers a status query.
    ''' It is cleared there when counting fails or finds none, and CloseFTDI never touches it.
    ''' </summary>
    Public USBConnect As Boolean = False
    ''' <summary>
    ''' Set True at the end of a successful OpenFTDI. Every CloseFTDI path clears it except the
    ''' early return taken when _USB_LEAVE_PORT_OPEN is set.
    ''' </summary>
    Public portOpen As Boolean = False
    ''' <summary>
    ''' Serial of the adapter last opened, upper-cased by the serial overload. CloseFTDI empties it.
    ''' </summary>
    Public openSerialNumber As String = ""
    ''' <summary>
    ''' When True, CloseFTDI returns at once and leaves the handle and all flags untouched. This
    ''' includes the CloseFTDI call at the start of each OpenFTDI.
    ''' </summary>
    Public _USB_LEAVE_PORT_OPEN As Boolean = False

    '//////////////////////////////////////////////////////////////////////////////////
    '//
    '// To make it easier for the user to change the mapping of all the pins for all of the reference designs, all of the
    '// logic here maps a board designator (i.e. "BLUE_BOARD_PIN4") to a particular pin (i.e. PIN_RTS).
    '//
    '// So, if the physical pin connection changes from RTS to DTR for pin 4 of the BLUE board, just change the mapping below.
    '//
    '//////////////////////////////////////////////////////////////////////////////////
    '// Map the individual IO functions to a corresponding pin.
    Public Const PIN_NONE As Byte = 0 '  ' no pin
    ''' <summary>
    ''' Each line code is a distinct power of two, so every pin owns one bit of a Byte. A value of 0
    ''' means no pin.
    ''' </summary>
    Public Const PIN_TX As Byte = 1
    Public Const PIN_RX As Byte = 2
    Public Const PIN_RTS As Byte = 4
    Public Const PIN_CTS As Byte = 8
    Public Const PIN_DTR As Byte = 16
    Public Const PIN_DSR As Byte = 32
    Public Const PIN_DCD As Byte = 64
    Public Const PIN_RI As Byte = 128

    ''' <summary>
    ''' All eight odd BLUE pins share CTS, so their values cannot be told apart. Only the LED is on
    ''' another line, RTS.
    ''' </summary>
    Public BLUE_BOARD_PIN1 As Byte = PIN_CTS
    Public BLUE_BOARD_PIN3 As Byte = PIN_CTS
    Public BLUE_BOARD_PIN5 As Byte = PIN_CTS
    Public BLUE_BOARD_PIN7 As Byte = PIN_CTS
    Public BLUE_BOARD_PIN9 As Byte = PIN_CTS
    Public BLUE_BOARD_PIN11 As Byte = PIN_CTS
    Public BLUE_BOARD_PIN13 As Byte = PIN_CTS
    Public BLUE_BOARD_PIN15 As Byte = PIN_CTS
    Public BLUE_BOARD_LED As Byte = PIN_RTS '                                      ' LED pin

    ''' <summary>
    ''' The RED designators use each of the eight lines once: TX, DTR, RTS, RX, RI and DSR for pins,
    ''' CTS for the LED, and DCD for the pull-up/down control.
    ''' </summary>
    Public RED_BOARD_PIN3 As Byte = PIN_TX
    Public RED_BOARD_PIN5 As Byte = PIN_DTR
    Public RED_BOARD_PIN7 As Byte = PIN_RTS
    Public RED_BOARD_PIN9 As Byte = PIN_RX
    Public RED_BOARD_PIN11 As Byte = PIN_RI
    Public RED_BOARD_PIN13 As Byte = PIN_DSR
    Public RED_BOARD_LED As Byte = PIN_CTS
    Public RED_BOARD_PULL_UPDOWN As Byte = PIN_DCD

    ''' <summary>
    ''' Field initializers run in declaration order, so the board fields already hold their values
    ''' when this table copies them. Entries are copied Byte values, so changing a board field after
    ''' construction does not change its entry. String keys match case-sensitively; for example,
    ''' RED_BOARD_PIN7 gives 4.
    ''' </summary>
    Public PINMAP As New Dictionary(Of String, Byte) From {
                {"PIN_NONE", PIN_NONE},
                {"PIN_TX", PIN_TX},
                {"PIN_RX", PIN_RX},
                {"PIN_RTS", PIN_RTS},
                {"PIN_CTS", PIN_CTS},
                {"PIN_DTR", PIN_DTR},
                {"PIN_DSR", PIN_DSR},
                {"PIN_DCD", PIN_DCD},
                {"PIN_RI", PIN_RI},
                {"BLUE_BOARD_PIN1", BLUE_BOARD_PIN1},
                {"BLUE_BOARD_PIN3", BLUE_BOARD_PIN3},
                {"BLUE_BOARD_PIN5", BLUE_BOARD_PIN5},
                {"BLUE_BOARD_PIN7", BLUE_BOARD_PIN7},
                {"BLUE_BOARD_PIN9", BLUE_BOARD_PIN9},
                {"BLUE_BOARD_PIN11", BLUE_BOARD_PIN11},
                {"BLUE_BOARD_PIN13", BLUE_BOARD_PIN13},
                {"BLUE_BOARD_PIN15", BLUE_BOARD_PIN15},
                {"RED_BOARD_PIN3", RED_BOARD_PIN3},
                {"RED_BOARD_PIN5", RED_BOARD_PIN5},
                {"RED_BOARD_PIN7", RED_BOARD_PIN7},
                {"RED_BOARD_PIN9", RED_BOARD_PIN9},
                {"RED_BOARD_PIN11", RED_BOARD_PIN11},
                {"RED_BOARD_PIN13", RED_BOARD_PIN13},
                {"RED_BOARD_LED", RED_BOARD_LED},
                {"RED_BOARD_PULL_UPDOWN", RED_BOARD_PULL_UPDOWN}
                }


    ''' <summary>
    ''' Returns the trimmed serial of each adapter whose trimmed description equals
    ''' defaultDescription, in driver index order; String.Compare is case-sensitive here. The
    ''' description is read into a 64-character buffer and the serial into a 16-character one, and
    ''' an index whose read fails is skipped. An exception returns the serials gathered before it.
    ''' </summary>
    Public Overloads Function GetFTDISerialNumbersByModel(Optional ByVal defaultDescription As String = "FT232R USB UART") As String()
        Dim numDevices As Integer
        Dim serialNumbers() As String = {}
        Dim sNr As String
        Dim sDes As String
        Dim i As Integer
        Dim n As Integer
        Dim s As String
        Dim sReply As String

        Try

            FT_Status = FT_GetNumberOfDevices(numDevices, vbNullChar, FT_LIST_NUMBER_ONLY)
            If ((FT_Status <> 0) Or (numDevices = 0)) Then
                ' Returns an empty array when the count fails, no adapter is attached, or
                ' nothing matches.
                Return serialNumbers
            End If

            n = 0
            ' n counts the matches and sizes the array: ReDim Preserve grows it by one per hit. So
            ' three matches among five adapters give a length-3 array.
            For i = 0 To numDevices - 1
                sDes = Space(64)
                FT_Status = FT_GetDeviceString(i, sDes, &H40000002)
                If (FT_Status = 0) Then
                    s = sDes.Trim
                    If (String.Compare(s, defaultDescription) = 0) Then
                        sNr = Space(16)

                        FT_Status = FT_GetDeviceString(i, sNr, &H40000001)
                        If (FT_Status = 0) Then
                            sReply = sNr.Trim

                            ReDim Preserve serialNumbers(n)
                            serialNumbers(n) = sReply
                            n += 1
                        End If
                    End If
                End If
            Next i

            Return serialNumbers

        Catch ex As Exception
            Return serialNumbers
        End Try
    End Function

    '*************************************************************************************************************************************
    ' function name: Public Function getNumberConnectedDevices() As Integer
    ' description: Determines how many devices are actually running.
    '*************************************************************************************************************************************
    Public Function getNumberConnectedDevices() As Integer

        Dim numDevices As Integer = 0

        Try

            ' Only counts adapters; nothing is opened and no flag changes. An exception from the
            ' call gives 0.
            FT_Status = FT_GetNumberOfDevices(numDevices, vbNullChar, FT_LIST_NUMBER_ONLY)
            If (FT_Status <> 0) Then
                getNumberConnectedDevices = 0
            End If
            getNumberConnectedDevices = numDevices

        Catch ex As Exception
            getNumberConnectedDevices = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when the count equals attachedDeviceCount, a connected message when an adapter
    ''' opens and answers, or an error text otherwise. With desiredSerialNumber left as Nothing,
    ''' every matching adapter is tried; otherwise only the one with that serial is tried.
    ''' </summary>
    Public Function verifyUSBConnectivity(Optional ByRef desiredSerialNumber As String = Nothing) As String

        Dim j As Integer
        Dim numDevices As Integer = 0
        Dim dataString As String = "Unable to open USB Dongle"
        Dim reply As String

        Try
            ' An exception here means the driver could not be called at all. The user gets a
            ' message box, and the method returns before touching any flag.
            FT_Status = FT_GetNumberOfDevices(numDevices, vbNullChar, FT_LIST_NUMBER_ONLY)
        Catch ex As Exception
            reply = "Unable to call the FTDI DLL"
            MessageBox.Show("Unable to call the FTDI DLL.  Please verify FTD2XX.DLL is installed on this system and restart the application", "FTD2XX.DLL Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return reply
        End Try

        ' A failed count clears both flags but leaves attachedDeviceCount unchanged, so the next
        ' successful count is compared with the old value.
        If (FT_Status <> 0) Then
            reply = "Unable to call the FTDI DLL"
            USBConnect = False
            portOpen = False
        ElseIf (numDevices = 0) Then
            reply = "Unable to call the FTDI DLL"
            attachedDeviceCount = numDevices
            USBConnect = False
            portOpen = False
        ElseIf (numDevices = attachedDeviceCount) Then
            reply = ""
        Else
            'get all serial numbers
            Dim allSerialNumbers() As String = GetFTDISerialNumbersByModel()
            For Each serialnumber In allSerialNumbers
                If (Not IsNothing(desiredSerialNumber) And serialnumber = desiredSerialNumber) Or IsNothing(desiredSerialNumber) Then
                    ' Calls the two-argument OpenFTDI, which replaces the empty description with
                    ' the default and reports failure with text starting "Failure".
                    Dim response = OpenFTDI(serialnumber, "")
                    If Not response.Trim.ToUpper.StartsWith("FAILURE") Then
                        ' A zero result from FT_GetStatus on the new handle confirms the adapter
                        ' answers. An open without it leaves dataString unchanged.
                        j = FT_GetStatus(FT_Handle, FT_RxQ_Bytes, FT_TxQ_Bytes, FT_EventStatus)
                        If (j = 0) Then
                            dataString = ""
                            USBConnect = True
                            portOpen = True
                        End If
                        ' The count is stored before closing so the next call can take the
                        ' equal-count path. CloseFTDI then clears portOpen again unless
                        ' _USB_LEAVE_PORT_OPEN is set, so USBConnect is the flag that stays True.
                        FT_Status = FT_GetNumberOfDevices(attachedDeviceCount, vbNullChar, FT_LIST_NUMBER_ONLY)
                        CloseFTDI()
                    ElseIf response.Trim.ToUpper().StartsWith("FAILURE: NO USB INTERFACE DETECTED WITH THE DESIRED") Then
                        'no dongle detected!
                        FT_Status = FT_GetNumberOfDevices(attachedDeviceCount, vbNullChar, FT_LIST_NUMBER_ONLY)
                        dataString = "Unable to open USB Dongle"
                        USBConnect = False
                        portOpen = False
                    End If
                End If
            Next
            ' dataString is cleared only when an adapter was opened and answered, so every other
            ' outcome gives the failure message.
            If dataString = "" Then
                reply = "USB-SPI Interface Board #101-0653 connected."
            Else
                reply = dataString
            End If
        End If
        Return reply

    End Function

    ''' <summary>
    ''' Opens the first adapter found whose description equals defaultDescription and returns that
    ''' description plus CR LF, or a text starting "Failure: ". The steps run in order: wait for a
    ''' nonzero device count, scan indexes for the description, open, set timeouts, set latency,
    ''' purge. DoEvents keeps the form responsive during the sleeps between retries.
    ''' </summary>
    Public Function OpenFTDI(Optional ByVal defaultDescription As String = "FT232R USB UART") As String

        Dim response As String
        Dim i As Integer
        Dim closed As Boolean
        Dim numDevices As Integer
        Dim deviceID As String
        Dim description As String
        Dim i_dev As Integer
        Dim done As Boolean
        Dim numberOfAttempts As Integer
        Dim sleepDuration As Integer

        '   reset this to false;
        closed = False
        done = False
        ' Each retry loop runs i from 0 to numberOfAttempts, but the failure return fires at
        ' numberOfAttempts - 1. So a step that keeps failing ends on its 100th try, after 99
        ' sleeps of 100 ms, roughly 9.9 s. An exception skips the sleep and retries at once.
        numberOfAttempts = 100 '
        sleepDuration = 100
        ' Releases any handle still held before a new one is stored in FT_Handle. With
        ' _USB_LEAVE_PORT_OPEN set, this call does nothing.
        CloseFTDI()

        For i = 0 To (numberOfAttempts)
            Try
                FT_Status = FT_GetNumberOfDevices(numDevices, vbNullChar, FT_LIST_NUMBER_ONLY)
                ' This check comes before the status test, so the 100th poll returns the failure
                ' text even if it succeeds; only the first 99 polls can break out.
                If i = numberOfAttempts - 1 Then
                    response = "Failure: no USB interfaces detected. Device Count = 0." + (Chr(13) & Chr(10))
                    Return response
                End If
                If FT_Status <> 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(sleepDuration)
                    Continue For
                End If
                ' Zero adapters is treated like a driver error: sleep and poll again.
                If numDevices = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(sleepDuration)
                    Continue For
                End If
            Catch ex As Exception
                Continue For
            End Try
            Exit For
        Next

        closed = False
        ' Walks adapters by index. For each, it reads the serial and then the description,
        ' retrying each read, and stops at the first index whose description matches.
        For i_dev = 0 To numDevices - 1
            If closed Then Exit For
            deviceID = Space(16)
            description = Space(64)
            For i = 0 To (numberOfAttempts)
                Try

                    deviceID = Space(16)
                    FT_Status = FT_GetDeviceString(i_dev, deviceID, &H40000001)
                    If i = numberOfAttempts - 1 Then
                        response = "Failure: Error reading device serial number. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                        Return response
                    End If
                    If FT_Status <> 0 Then
                        System.Windows.Forms.Application.DoEvents()
                        Sleep(sleepDuration)
                        Continue For
                    End If
                    ' Keeps the text before the first null. If the buffer holds no null, InStr
                    ' gives 0, Left is asked for -1 characters and throws, and the Catch retries
                    ' the read without sleeping.
                    FT_Serial_Number = Left(deviceID, InStr(1, deviceID, Chr(0)) - 1)
                    '//Added April 26, 2017 to record the serial number so we can reopen the device. This is to recover false open connection conditions when opening the COM
                    '//ports blindly without the USB detection completing.
                    openSerialNumber = FT_Serial_Number
                    description = Space(64)
                    FT_Status = FT_GetDeviceString(i_dev, description, &H40000002)
                    If i = numberOfAttempts - 1 Then
                        response = "Failure: Error reading device description. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                        Return response
                    End If
                    If FT_Status <> 0 Then
                        System.Windows.Forms.Application.DoEvents()
                        Sleep(sleepDuration)
                        Continue For
                    End If
                    FT_Description = Left(description, InStr(1, description, Chr(0)) - 1)
                    ' A run of five spaces means the 64-space buffer was not fully overwritten, so
                    ' the description is read again after a sleep.
                    If FT_Description.Contains("     ") Then
                        System.Windows.Forms.Application.DoEvents()
                        Sleep(sleepDuration)
                        Continue For
                    End If
                    If FT_Description = defaultDescription Then
                        closed = True
                        Exit For
                    Else
                        closed = False
                    End If
                Catch ex As Exception
                    Continue For
                End Try
                Exit For
            Next

            ' FT_Description is a shared field, so this tests whatever the last successful read
            ' stored. After a match, the method returns from inside this block.
            If FT_Description = defaultDescription Then
                For i = 0 To (numberOfAttempts)
                    Try
                        ' Opens by description rather than by index i_dev, storing the handle in
                        ' FT_Handle for the later steps and for CloseFTDI.
                        FT_Status = FT_OpenByDescription(FT_Description, 2, FT_Handle)
                        If FT_Status <> 0 Then
                            If i = numberOfAttempts - 1 Then
                                response = "Failure: Error opening USB interface by serial number. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                                Return response
                            End If
                            System.Windows.Forms.Application.DoEvents()
                            Sleep(sleepDuration)
                            Continue For
                        End If
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                Next

                For i = 0 To (numberOfAttempts)
                    Try
                        ' Runs only once a handle exists. On final failure the handle is closed
                        ' before returning; a failed open returns without closing.
                        done = Set_USB_Device_Timeouts(250, 250)
                        If Not done Then
                            If i = numberOfAttempts - 1 Then
                                response = "Failure: Error opening USB interface by description. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                                CloseFTDI()
                                Return response
                            End If
                            System.Windows.Forms.Application.DoEvents()
                            Sleep(sleepDuration)
                            Continue For
                        End If
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                Next

                For i = 0 To (numberOfAttempts)
                    Try
                        ' FT_Latency is assigned on every try, just before the call, which takes
                        ' no arguments.
                        FT_Latency = 2
                        done = Set_USB_Device_Latency_Timer()
                        If Not done Then
                            If i = numberOfAttempts - 1 Then
                                response = "Failure: Error opening USB interface by description. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                                CloseFTDI()
                                Return response
                            End If
                            System.Windows.Forms.Application.DoEvents()
                            Sleep(sleepDuration)
                            Continue For
                        End If
                    Catch ex As Exception
                        Continue For
                    End Try
                    'allow to escape
                    Exit For
                Next

                'all
                For i = 0 To (numberOfAttempts)
                    Try
                        ' Clears data left in the adapter's buffers before the port is reported
                        ' open.
                        FT_Status = FT_Purge(FT_Handle, 3)
                        If (FT_Status) <> 0 Then
                            If i = numberOfAttempts - 1 Then
                                response = "Failure: Error opening USB interface by description. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                                CloseFTDI()
                                Return response
                            End If
                            System.Windows.Forms.Application.DoEvents()
                            Sleep(sleepDuration)
                            Continue For
                        End If
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                Next

                ' Success is signalled by returning the description, not a status.
                ' verifyUSBConnectivity tests only whether the text starts with "Failure".
                portOpen = True
                response = FT_Description + (Chr(13) & Chr(10))
                Return response
            End If

        Next

        ' Reached when no index yielded the default description.
        response = "Failure: no USB interface detected with the desired FT_Description." + (Chr(13) & Chr(10))
        Return response

    End Function

    ''' <summary>
    ''' Opens the adapter with the given serial, using the same wait, timeout, latency and purge
    ''' steps and retry pattern as the description overload, but with no description scan. It
    ''' returns defaultDescription (or the default when it is empty) plus CR LF, or a text starting
    ''' "Failure: ".
    ''' </summary>
    Public Function OpenFTDI(ByRef desiredSerialNumber As String, defaultDescription As String) As String
        Dim numDevices As Integer

        If defaultDescription = "" Then defaultDescription = "FT232R USB UART"

        Dim numberOfAttempts = 100
        Dim response As String
        Dim i As Integer
        Dim sleepDuration = 100
        Dim done As Boolean

        CloseFTDI()
        For i = 0 To (numberOfAttempts)
            Try
                ' numDevices only gates the wait here; the open below does not use it.
                FT_Status = FT_GetNumberOfDevices(numDevices, vbNullChar, FT_LIST_NUMBER_ONLY)
                If i = numberOfAttempts - 1 Then
                    response = "Failure: no USB interfaces detected. Device Count = 0." + (Chr(13) & Chr(10))
                    Return response
                End If
                If FT_Status <> 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(sleepDuration)
                    Continue For
                End If
                If numDevices = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(sleepDuration)
                    Continue For
                End If
            Catch ex As Exception
                Continue For
            End Try
            Exit For
        Next

        For i = 0 To (numberOfAttempts)
            Try
                ' Opening by serial needs no index scan. The handle goes into the shared
                ' FT_Handle.
                FT_Status = FT_OpenBySerialNumber(desiredSerialNumber, 1, FT_Handle)
                If FT_Status <> 0 Then
                    If i = numberOfAttempts - 1 Then
                        response = "Failure: Error opening USB interface by serial number. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                        Return response
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(sleepDuration)
                    Continue For
                End If

                '//Added April 26, 2017 to record the serial number so we can reopen the device. This is to recover false open connection conditions when opening the COM
                '//ports blindly without the USB detection completing.

                openSerialNumber = desiredSerialNumber.ToUpper()
                ' Both serial fields are stored upper-cased, whatever case the caller passed.
                FT_Serial_Number = desiredSerialNumber.ToUpper
                ' Set from the argument, not read from the adapter, so the success reply echoes
                ' what the caller passed.
                FT_Description = defaultDescription

            Catch ex As Exception
                Continue For
            End Try
            Exit For
        Next

        For i = 0 To (numberOfAttempts)
            Try
                done = Set_USB_Device_Timeouts(250, 250)
                If Not done Then
                    If i = numberOfAttempts - 1 Then
                        response = "Failure: Error opening USB interface by description. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                        CloseFTDI()
                        Return response
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(sleepDuration)
                    Continue For
                End If
            Catch ex As Exception
                Continue For
            End Try

            Exit For
        Next

        For i = 0 To (numberOfAttempts)
            Try
                FT_Latency = 2
                done = Set_USB_Device_Latency_Timer()
                If Not done Then
                    If i = numberOfAttempts - 1 Then
                        response = "Failure: Error opening USB interface by description. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                        CloseFTDI()
                        Return response
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(sleepDuration)
                    Continue For
                End If
            Catch ex As Exception
                Continue For
            End Try
            'allow to escape
            Exit For
        Next

        'all
        For i = 0 To (numberOfAttempts)
            Try
                FT_Status = FT_Purge(FT_Handle, 3)
                If (FT_Status) <> 0 Then
                    If i = numberOfAttempts - 1 Then
                        response = "Failure: Error opening USB interface by description. Error Code = " + FT_Status.ToString + (Chr(13) & Chr(10))
                        CloseFTDI()
                        Return response
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    Sleep(sleepDuration)
                    Continue For
                End If
            Catch ex As Exception
                Continue For
            End Try

            Exit For
        Next

        ' Set here and cleared only by CloseFTDI.
        portOpen = True
        response = FT_Description + (Chr(13) & Chr(10))
        Return response
    End Function

    ''' <summary>
    ''' Closes the shared handle and clears portOpen, openSerialNumber and FT_Serial_Number. It
    ''' returns "" on success or a failure text, and with _USB_LEAVE_PORT_OPEN set it returns "" and
    ''' changes nothing.
    ''' </summary>
    Public Function CloseFTDI() As String

        Dim response As String
        Dim i As Integer
        Dim sleepDuration = 100

        If _USB_LEAVE_PORT_OPEN Then
            Return ""
        End If
        ' A zero handle means nothing is open, so the state is reset without any driver call.
        If FT_Handle = 0 Then
            portOpen = False
            response = ""
            openSerialNumber = ""
            FT_Serial_Number = ""
            Return response
        End If

        ' 51 attempts, each failure sleeping sleepDuration (100) ms, so about 5 s before giving
        ' up. Exceptions retry at once without a sleep.
        For i = 0 To (50)
            Try
                FT_Status = FT_Close(FT_Handle)
                If FT_Status = 0 Then
                    ' Zeroing FT_Handle marks the port closed, so the next call takes the quick
                    ' path above.
                    FT_Handle = 0
                    openSerialNumber = ""
                    FT_Serial_Number = ""
                    response = ""
                    portOpen = False
                    Return response
                End If
                System.Windows.Forms.Application.DoEvents()
                Sleep(sleepDuration)
            Catch ex As Exception

            End Try
        Next

        ' Even after every attempt fails, the handle is dropped and the state cleared, so the
        ' class treats the port as closed; only the returned text reports the failure.
        FT_Handle = 0
        openSerialNumber = ""
        FT_Serial_Number = ""
        portOpen = False
        response = "Failure: Communication error with FTDI FTD2XX.DLL"

        Return response
    End Function
End Class
