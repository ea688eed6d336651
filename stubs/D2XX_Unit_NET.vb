''' <summary>
''' Stand-in for FTDI's D2XX_Unit_NET, the .NET unit around the D2XX driver FTD2XX.DLL, which no
''' registry serves. It holds only the members PeregrineFtdiFunctions and ParallelDongleClass use,
''' each calling the driver through a Declare into "FTD2XX.DLL".
''' </summary>
Public Class D2XX_Unit_NET

    Public Const FT_LIST_NUMBER_ONLY As Integer = &H80000000
    Public Const FT_BAUD_921600 As Integer = 921600

    Public FT_Status As Integer
    Public FT_Handle As Integer
    Public FT_RxQ_Bytes As Integer
    Public FT_TxQ_Bytes As Integer
    Public FT_EventStatus As Integer
    Public FT_Serial_Number As String = ""
    Public FT_Description As String = ""
    Public FT_Latency As Byte
    Public FT_Current_Baud As Integer
    Public FT_Out_Buffer(4095) As Byte

    Public Declare Function FT_GetNumberOfDevices Lib "FTD2XX.DLL" Alias "FT_ListDevices" (ByRef arg1 As Integer, ByVal arg2 As String, ByVal dwFlags As Integer) As Integer
    Public Declare Function FT_GetDeviceString Lib "FTD2XX.DLL" Alias "FT_ListDevices" (ByVal arg1 As Integer, ByVal arg2 As String, ByVal dwFlags As Integer) As Integer
    Public Declare Function FT_OpenBySerialNumber Lib "FTD2XX.DLL" Alias "FT_OpenEx" (ByVal SerialNumber As String, ByVal dwFlags As Integer, ByRef ftHandle As Integer) As Integer
    Public Declare Function FT_OpenByDescription Lib "FTD2XX.DLL" Alias "FT_OpenEx" (ByVal Description As String, ByVal dwFlags As Integer, ByRef ftHandle As Integer) As Integer
    Public Declare Function FT_Close Lib "FTD2XX.DLL" (ByVal ftHandle As Integer) As Integer
    Public Declare Function FT_GetStatus Lib "FTD2XX.DLL" (ByVal ftHandle As Integer, ByRef RxBytes As Integer, ByRef TxBytes As Integer, ByRef EventStatus As Integer) As Integer
    Public Declare Function FT_Purge Lib "FTD2XX.DLL" (ByVal ftHandle As Integer, ByVal dwMask As Integer) As Integer
    Private Declare Function FT_SetTimeouts Lib "FTD2XX.DLL" (ByVal ftHandle As Integer, ByVal dwReadTimeout As Integer, ByVal dwWriteTimeout As Integer) As Integer
    Private Declare Function FT_SetLatencyTimer Lib "FTD2XX.DLL" (ByVal ftHandle As Integer, ByVal ucTimer As Byte) As Integer
    Private Declare Function FT_SetBitMode Lib "FTD2XX.DLL" (ByVal ftHandle As Integer, ByVal ucMask As Byte, ByVal ucMode As Byte) As Integer
    Private Declare Function FT_SetBaudRate Lib "FTD2XX.DLL" (ByVal ftHandle As Integer, ByVal dwBaudRate As Integer) As Integer
    Private Declare Function FT_Write Lib "FTD2XX.DLL" (ByVal ftHandle As Integer, ByVal lpBuffer As Byte(), ByVal dwBytesToWrite As Integer, ByRef lpdwBytesWritten As Integer) As Integer

    Public Function Set_USB_Device_Timeouts(ByVal ReadTimeout As Integer, ByVal WriteTimeout As Integer) As Boolean
        Return Succeeded(FT_SetTimeouts(FT_Handle, ReadTimeout, WriteTimeout))
    End Function

    Public Function Set_USB_Device_Latency_Timer() As Boolean
        Return Succeeded(FT_SetLatencyTimer(FT_Handle, FT_Latency))
    End Function

    Public Function Set_USB_Device_Bit_Mode(ByVal Mask As Byte, ByVal Mode As Byte) As Boolean
        Return Succeeded(FT_SetBitMode(FT_Handle, Mask, Mode))
    End Function

    Public Function Set_USB_Device_Baud_Rate() As Boolean
        Return Succeeded(FT_SetBaudRate(FT_Handle, FT_Current_Baud))
    End Function

    Public Function Write_Data_Bytes(ByVal BytesToWrite As Integer) As Boolean
        Dim written As Integer
        Return Succeeded(FT_Write(FT_Handle, FT_Out_Buffer, BytesToWrite, written))
    End Function

    ''' <summary>
    ''' Keeps the status in FT_Status; True when it is 0 (FT_OK).
    ''' </summary>
    Private Function Succeeded(ByVal status As Integer) As Boolean
        FT_Status = status
        Return status = 0
    End Function

    ''' <summary>
    ''' A managed sleep: the callers' Windows Sleep has no kernel32 under Mono.
    ''' </summary>
    Public Shared Sub Sleep(ByVal Milliseconds As Integer)
        System.Threading.Thread.Sleep(Milliseconds)
    End Sub

End Class
