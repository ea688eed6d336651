Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's Form1 as a user meets it: on a UI thread of its own, beside the program's
''' vector files, with the board stand-in's boards file and log, and with each message box
''' answered by a timer that keeps its text.
''' </summary>
Public Class Ui
    Implements IDisposable

    Public Shared ReadOnly ProgramDir As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    Public Shared ReadOnly Example As String = File.ReadAllText(Path.Combine(ProgramDir, "SP4T-EXAMPLE.usb5"))
    Private Shared ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "switch-evaluation-tests")
    Private Shared ReadOnly LogFile As String = Path.Combine(WorkDir, "board.log")
    Private Shared ReadOnly BoardsFile As String = Path.Combine(WorkDir, "boards.txt")

    ''' <summary>The texts of the message boxes shown, each answered with Answer.</summary>
    Public Shared Messages As New List(Of String)
    Public Shared Answer As DialogResult

    Public Sub New()
        Directory.CreateDirectory(WorkDir)
        Environment.SetEnvironmentVariable("FTD2XX_BOARDS", BoardsFile)
        Environment.SetEnvironmentVariable("FTD2XX_LOG", LogFile)
        Boards("FT000001")
        Dispose()
    End Sub

    ''' <summary>Puts back the program's folder as shipped, and empties the log and the messages.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each extra In Directory.GetFiles(ProgramDir, "*-TEST.usb5")
            File.Delete(extra)
        Next
        If Directory.Exists(ImagesDir) Then Directory.Delete(ImagesDir, True)
        ClearLog()
        Answer = DialogResult.OK
    End Sub

    Public Shared ReadOnly Property ImagesDir As String
        Get
            Return Path.Combine(ProgramDir, "Images")
        End Get
    End Property

    Public Shared Sub Boards(ParamArray serials As String())
        File.WriteAllLines(BoardsFile, serials)
    End Sub

    Public Shared Function Log() As String()
        Return If(File.Exists(LogFile), File.ReadAllLines(LogFile), New String() {})
    End Function

    Public Shared Sub ClearLog()
        File.Delete(LogFile)
        Messages.Clear()
    End Sub

    ''' <summary>Writes a vector file beside the program; its name must end in -TEST.</summary>
    Public Shared Sub Part(name As String, text As String)
        File.WriteAllText(Path.Combine(ProgramDir, name & ".usb5"), text)
    End Sub

    ''' <summary>Runs body on a new STA thread with the message box timer; rethrows its failure.</summary>
    Public Shared Sub Run(body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim t As New Thread(Sub()
                                Dim boxes As New Windows.Forms.Timer With {.Interval = 50}
                                AddHandler boxes.Tick, AddressOf AnswerBoxes
                                boxes.Start()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ExceptionDispatchInfo.Capture(ex)
                                Finally
                                    boxes.Dispose()
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Mono's message box keeps its text in the field msgbox_text.</summary>
    Private Shared Sub AnswerBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                Messages.Add(CStr(text.GetValue(f)))
                f.DialogResult = Answer
            End If
        Next
    End Sub

    ''' <summary>The serial numbers in a list as the user sees them: the driver leaves the NUL
    ''' that ends each one in the buffer the program reads it from.</summary>
    Public Shared Function Shown(serials As ComboBox) As String()
        Return serials.Items.Cast(Of String).Select(Function(s) s.TrimEnd(ChrW(0))).ToArray()
    End Function

    Public Shared Sub Pump(Optional milliseconds As Integer = 300)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While DateTime.Now < until
    End Sub

    ''' <summary>Shows a new Form1, as the program starts it, and lets Load and Shown run.</summary>
    Public Shared Function Start() As Form1
        Dim f As New Form1()
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>Chooses the part in the Device Selection list, going by another one first when
    ''' it is already chosen, so that choosing it runs in full.</summary>
    Public Shared Sub Choose(f As Form1, part As String)
        If CStr(f.cmbPartSelection.SelectedItem) = part Then
            f.cmbPartSelection.SelectedIndex = If(f.cmbPartSelection.SelectedIndex = 0, 1, 0)
        End If
        f.cmbPartSelection.SelectedItem = part
        Pump(100)
    End Sub

    Public Shared Sub Quit(f As Form1)
        Answer = DialogResult.OK
        f.Close()
        Pump(100)
    End Sub
End Class
