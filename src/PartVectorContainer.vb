''' <summary>
''' Loads a text test-vector file into memory. Header lines starting with //# set the version,
''' protocol, description, lookup-table names, logic-state maps and pin column layout. Each MAIN_PAT
''' block becomes an array of output bytes, one per row. The //#O layout line runs parseBitOrder,
''' which turns each column name into a mask byte from the pin map given to the constructor.
''' GetOutBuffer later ORs those masks for every 1 in a row, so the layout line must come before any
''' pattern block. Patterns go into a parallel list and a serial list, each with a count and a
''' name-to-index dictionary.
''' </summary>
Friend Class PartVectorContainer
    ''' <summary>
    ''' Pin name to mask byte, supplied by the caller. parseBitOrder looks up PIN_TX, PIN_RX,
    ''' PIN_RTS, PIN_CTS, PIN_DTR, PIN_DSR, PIN_DCD, PIN_RI and PIN_NONE here. A missing key makes
    ''' the layout parse fail.
    ''' </summary>
    Private _PINMAP As Dictionary(Of String, Byte)
    ''' <summary>
    ''' Column key ("COL0", "COL1", ...) to the mask byte that GetOutBuffer ORs in when that column
    ''' holds a 1. It is rebuilt by every call to parseBitOrder.
    ''' </summary>
    Public PIN_ORDER As New Dictionary(Of String, Byte)
    ''' <summary>
    ''' Pin name to zero-based column index from the layout line. Names that are not recognised are
    ''' stored uppercased and trimmed.
    ''' </summary>
    Public PIN_NAMES As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Pin name to the same mask byte that PIN_ORDER holds for that pin's column.
    ''' </summary>
    Public PIN_VALS As New Dictionary(Of String, Integer)
    Private _LookupTableEnabled As Boolean
    Private _LookupTableFilename As String
    Private _Description As String
    ''' <summary>
    ''' The patterns string name dictionary is a way to convert from a user friendly pattern name to the associated pattern index number.
    ''' </summary>
    Public patternsSerialNameDict As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Same as the serial dictionary but for MAIN_PAT #P blocks. The key is the whole trimmed
    ''' header line and the value is the pattern's index in the parallel array.
    ''' </summary>
    Public patternsParallelNameDict As New Dictionary(Of String, Integer)

    Private _NumPatternsParallel As Integer

    Private _NumPatternsSerial As Integer
    Private _PartName As String
    Public SortedCapacitanceList As Integer()
    Public _Pins As String()
    Public _PinsPretty As String()
    Private _Version As String
    Private _Protocol As String
    Public _TestIndexList As Integer()
    Private _PatternsSerial As TestVectors()
    Private _PatternsParallel As TestVectors()

    ''' <summary>
    ''' Source logic state to target logic state, filled from //#M lines. The first entry for a
    ''' source state wins.
    ''' </summary>
    Private _logicStateMappingDict As Dictionary(Of Integer, Integer)
    Private _logicStateMappingEnabled As Boolean

    Private _logicStateImageDict As Dictionary(Of Integer, String)
    Private _logicStateImageDisplayEnabled As Boolean


    Public Sub New(ByRef pinMap As Dictionary(Of String, Byte))
        ' Only the reference is kept, so later changes to the caller's dictionary show up in any
        ' later layout parse.
        _PINMAP = pinMap
        _logicStateMappingDict = New Dictionary(Of Integer, Integer)
        _logicStateImageDict = New Dictionary(Of Integer, String)
    End Sub
    Public Property LookupTableEnabled As Boolean
        Get
            Return _LookupTableEnabled
        End Get
        Set(ByVal value As Boolean)
            _LookupTableEnabled = value
        End Set
    End Property

    Public ReadOnly Property LogicStateMappingEnabled As Boolean
        Get
            Return _logicStateMappingEnabled
        End Get
    End Property

    Public ReadOnly Property LogicStateImageDisplayEnabled As Boolean
        Get
            Return _logicStateImageDisplayEnabled
        End Get
    End Property


    Public Property LookupTableFilename As String
        Get
            Return _LookupTableFilename
        End Get
        Set(ByVal value As String)
            _LookupTableFilename = value
        End Set
    End Property
    ''' <summary>
    ''' Indexes the public _TestIndexList directly, so an index outside that array throws.
    ''' </summary>
    Default Public ReadOnly Property TestPatterns(Index As Integer) As Integer
        Get
            Return _TestIndexList(Index)
        End Get
    End Property
    Public ReadOnly Property PinList() As String()
        Get
            ' Returns the live array rather than a copy. It holds the //#O names trimmed but with
            ' their original case.
            Return _Pins
        End Get
    End Property
    Public ReadOnly Property PinList(Index As Integer) As String
        Get
            Return _Pins(Index)
        End Get
    End Property

    Public ReadOnly Property PinListPretty() As String()
        Get
            ' Returns the live array of //#P display names, which is not a copy.
            Return _PinsPretty
        End Get
    End Property
    Public ReadOnly Property PinListPretty(Index As Integer) As String
        Get
            Return _PinsPretty(Index)
        End Get
    End Property

    Public ReadOnly Property PatternsParallel(Index As Integer) As TestVectors
        Get
            ' TestVectors is a structure, so this returns a copy of the entry. Changing
            ' PatternSize on the result does not touch the stored pattern, though OutBuffer still
            ' refers to the same byte array.
            Return _PatternsParallel(Index)
        End Get
    End Property

    Public ReadOnly Property PatternsSerial(Index As Integer) As TestVectors
        Get
            Return _PatternsSerial(Index)
        End Get
    End Property

    Public ReadOnly Property Protocol As String
        Get
            Return _Protocol
        End Get
    End Property
    Public ReadOnly Property Version As String
        Get
            Return _Version
        End Get
    End Property
    Public ReadOnly Property Description As String
        Get
            Return _Description
        End Get
    End Property
    Public ReadOnly Property NumPatternsParallel As Integer
        Get
            Return _NumPatternsParallel
        End Get
    End Property

    'Numpatternsserial
    Public ReadOnly Property NumPatternsSerial As Integer
        Get
            Return _NumPatternsSerial
        End Get
    End Property
    Public ReadOnly Property logicStateConversion As Dictionary(Of Integer, Integer)
        Get
            ' Returns the live dictionary, so a later V4 load clears what a caller is holding.
            Return _logicStateMappingDict
        End Get
    End Property
    Public ReadOnly Property logicStateImages As Dictionary(Of Integer, String)
        Get
            Return _logicStateImageDict
        End Get
    End Property

    ''' <summary>
    ''' One parsed pattern. OutBuffer holds one output byte per row and PatternSize counts the rows,
    ''' so after loading it equals OutBuffer's length.
    ''' </summary>
    Public Structure TestVectors
        Public OutBuffer As Byte()
        Public PatternName As String
        Public PatternSize As Integer
    End Structure

    Public Function LoadTestVectorV3(ByVal FileName As String) As Boolean
        Dim freader As System.IO.TextReader = Nothing
        Try
            Dim i As Integer
            Dim Line As String
            Dim _str As String
            Dim strList As String()
            Dim retVal As Boolean
            Dim start_idx As Integer
            Dim end_idx As Integer
            Dim start_idx2 As Integer
            Dim end_idx2 As Integer
            ' Each prefix below is tested with its own If, so the Left checks are case-sensitive
            ' and must start at column one.
            freader = New System.IO.StreamReader(FileName)
            'File should be in Ascii Format
            Do
                'Read a Line in the Buffer and begin analysis
                Line = freader.ReadLine
                If (Line Is Nothing) Then Exit Do
                ' The version is the rest of the line after "//#V", not trimmed.
                If (Microsoft.VisualBasic.Left(Line, 4) = "//#V") Then _Version = Microsoft.VisualBasic.Right(Line, Len(Line) - 4)
                ' Five characters are dropped here, not four, so "//#C XYZ" gives "XYZ".
                If (Microsoft.VisualBasic.Left(Line, 4) = "//#C") Then _Protocol = Microsoft.VisualBasic.Right(Line, Len(Line) - 5)
                ' Each description line is appended with a trailing CRLF, so two lines "a" and "b"
                ' give "a", CRLF, "b", CRLF.
                If (Microsoft.VisualBasic.Left(Line, 4) = "//#D") Then _Description = _Description & Microsoft.VisualBasic.Right(Line, Len(Line) - 4) & vbCrLf
                If (Microsoft.VisualBasic.Left(Line, 4) = "//#O") Then
                    ' The split is on comma followed by a space. "//#OVIO, SEN" gives two names,
                    ' but "VIO,SEN" stays a single name.
                    strList = Microsoft.VisualBasic.Split(Microsoft.VisualBasic.Right(Line, Len(Line) - 4), ", ")
                    'Overrides the Redim Preserve (fixes a bug)
                    ReDim Preserve _Pins(UBound(strList))
                    For i = 0 To UBound(strList)
                        _Pins(i) = strList(i).Trim()
                    Next

                    'Parse to determine bitorder
                    retVal = parseBitOrder(Line)
                    ' The exception is caught by the outer Catch, so a bad layout ends the load
                    ' with a message box and False.
                    If Not retVal Then Throw New Exception("Unable to parse the pin layout")
                End If

                If (Microsoft.VisualBasic.Left(Line, 4) = "//#P") Then
                    strList = Microsoft.VisualBasic.Split(Microsoft.VisualBasic.Right(Line, Len(Line) - 4), ", ")
                    'Overrides the Redim Preserve (fixes a bug)
                    ReDim Preserve _PinsPretty(UBound(strList))
                    For i = 0 To UBound(strList)
                        _PinsPretty(i) = strList(i).Trim()
                    Next
                End If

                'Read Parallel Patterns
                If (Microsoft.VisualBasic.Left(Line, 15) = "MAIN_PAT #PATTx") Then
                    'MAIN_PAT #PATTn name
                    strList = Microsoft.VisualBasic.Split(Line, " ")
                    'Overrides the Redim Preserve (fixes a bug)
                    ReDim Preserve _PatternsParallel(NumPatternsParallel + 1)
                    _PatternsParallel(NumPatternsParallel).PatternName = strList(1).Trim
                    ' The line after the header must contain "{". Otherwise the pattern is kept
                    ' with no rows and the count still increases.
                    Line = freader.ReadLine()
                    'Search the { String for the start of the pattern
                    If InStr(Line, "{") > 0 Then
                        Do
                            'Read Pattern in to buffer
                            Line = freader.ReadLine
                            'Search for the } String for end of pattern
                            If InStr(Line, "}") > 0 Then Exit Do
                            'Create full pattern name
                            start_idx = InStr(Line, "*")
                            end_idx = InStrRev(Line, "*")
                            ' The text from the first asterisk to the last, inclusive, is passed
                            ' on. A row without an asterisk makes Mid start at 0, which throws,
                            ' and the load fails.
                            _str = Mid(Line, start_idx, end_idx - start_idx + 1)
                            'Overrides the Redim Preserve (fixes a bug)
                            ReDim Preserve _PatternsParallel(NumPatternsParallel).OutBuffer(_PatternsParallel(NumPatternsParallel).PatternSize)

                            _PatternsParallel(NumPatternsParallel).OutBuffer(_PatternsParallel(NumPatternsParallel).PatternSize) = GetOutBuffer(_str)
                            _PatternsParallel(NumPatternsParallel).PatternSize = _PatternsParallel(NumPatternsParallel).PatternSize + 1
                        Loop
                    End If
                    ' The count is raised only after the block is read, so the index used above is
                    ' this pattern's zero-based slot.
                    _NumPatternsParallel += 1

                    'Attenuation
                ElseIf (Microsoft.VisualBasic.Left(Line, 14) = "MAIN_PAT #ATTx") Then
                    'MAIN_PAT #PATTn name
                    strList = Microsoft.VisualBasic.Split(Line, " ")

                    'Overrides the Redim Preserve (fixes a bug)
                    ReDim Preserve _PatternsSerial(NumPatternsSerial + 1)
                    _PatternsSerial(NumPatternsSerial).PatternName = strList(1).Trim
                    Line = freader.ReadLine()
                    'Search the { String for the start of the pattern
                    If InStr(Line, "{") > 0 Then
                        Do
                            'Read Pattern in to buffer
                            Line = freader.ReadLine
                            'Search for the } String for end of pattern
                            If InStr(Line, "}") > 0 Then Exit Do
                            'Create full pattern name
                            start_idx2 = InStr(Line, "*")
                            end_idx2 = InStrRev(Line, "*")
                            _str = Mid(Line, start_idx2, end_idx2 - start_idx2 + 1)
                            'Overrides the Redim Preserve (fixes a bug)
                            ReDim Preserve _PatternsSerial(NumPatternsSerial).OutBuffer(_PatternsSerial(NumPatternsSerial).PatternSize)
                            _PatternsSerial(NumPatternsSerial).OutBuffer(_PatternsSerial(NumPatternsSerial).PatternSize) = GetOutBuffer(_str)
                            _PatternsSerial(NumPatternsSerial).PatternSize = _PatternsSerial(NumPatternsSerial).PatternSize + 1
                        Loop
                    End If
                    _NumPatternsSerial += 1
                End If
            Loop
            ' On success or failure, any fields already set stay set. A failed load is not rolled
            ' back.
            freader.Close()
            Return True
        Catch ex As Exception
            ' Any exception, including a missing pin-map key or running out of lines inside a
            ' block, ends here.
            If freader IsNot Nothing Then freader.Close()
            MsgBox("Unable to process Test Vector file. Possibly malformed or wrong file version.")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unlike V3, the checks form an ElseIf chain, so each line is handled by the first matching
    ''' branch only.
    ''' </summary>
    Public Function LoadTestVectorV4(ByVal FileName As String, Optional ByVal logicStateConversionDict As Dictionary(Of Integer, Integer) = Nothing) As Boolean
        Dim freader As System.IO.TextReader = Nothing
        Try
            Dim i As Integer
            Dim Line As String
            Dim _str As String
            Dim strList As String()
            Dim retVal As Boolean
            Dim start_idx As Integer
            Dim end_idx As Integer
            Dim start_idx2 As Integer
            Dim end_idx2 As Integer

            'Clear the logic state conversion dict.
            _logicStateMappingDict.Clear()
            ' Only the logic-state dictionaries and lookup-table fields are reset. Description,
            ' pins, pattern arrays, counts and name dictionaries carry over from an earlier load,
            ' and the two enabled flags stay True if they were set. Loading the same file twice
            ' therefore clashes in the name dictionaries and fails.
            _logicStateImageDict.Clear()
            _LookupTableEnabled = False
            _LookupTableFilename = ""

            freader = New System.IO.StreamReader(FileName)
            'File should be in Ascii Format
            Do
                'Read a Line in the Buffer and begin analysis
                Line = freader.ReadLine
                If (Line Is Nothing) Then Exit Do

                REM Handle Typical Cases
                If ((Line.ToUpper().Trim() = "//") Or (Line.ToUpper().Trim() = "")) Then
                    Continue Do
                End If

                'Metadata parser, should handle comments
                If (Line.ToUpper().TrimStart().StartsWith("//#V")) Then
                    ' Only the version check ignores case and leading spaces. The other header
                    ' tags must be uppercase at column one.
                    _Version = Line.TrimStart().Substring(4).Trim()
                ElseIf (Microsoft.VisualBasic.Left(Line, 4) = "//#C") Then
                    ' Left has matched, so IndexOf is 0 and this takes everything after "//#C",
                    ' trimmed.
                    _Protocol = Line.Substring(Line.IndexOf("//#C") + 4, Line.Length - 4).Trim()
                ElseIf (Microsoft.VisualBasic.Left(Line, 4) = "//#D") Then
                    _Description = (_Description & Line.Substring(Line.IndexOf("//#D") + 4, Line.Length - 4).Trim()) & vbCrLf

                ElseIf (Microsoft.VisualBasic.Left(Line, 4) = "//#L") Then
                    _LookupTableEnabled = True
                    ' Several //#L lines are joined with CRLF. The Trim removes the CRLF in front
                    ' of the first one, so lines "a" and "b" give "a", CRLF, "b". Each name is
                    ' also added to the description.
                    _LookupTableFilename = _LookupTableFilename & vbCrLf & Microsoft.VisualBasic.Right(Line, Len(Line) - 4)
                    _LookupTableFilename = _LookupTableFilename.Trim()
                    _Description = (_Description & Microsoft.VisualBasic.Right(Line, Len(Line) - 4)) & vbCrLf


                    'Logic state mapping
                ElseIf (Microsoft.VisualBasic.Left(Line, 4) = "//#M") Then
                    'Since we made this dictionary, verify that it is initialized before addding any kind of key to it.
                    If IsNothing(_logicStateMappingDict) = False Then

                        'Must skip first three characters because "M:" hence the +1.
                        Try
                            ' The mapping is read after the first colon. "//#M:3/5" maps state 3
                            ' to 5, and Integer.Parse accepts spaces around each number. A line
                            ' with no colon, no slash or a non-number throws and is skipped by the
                            ' inner Catch.
                            Dim ind As Integer = Line.IndexOf(":") + 1
                            Dim indTwo As Integer = Line.Length
                            Dim newLine As String = Line.Substring(ind, indTwo - ind)
                            Dim strMap As String() = newLine.Split("/"c)
                            Dim sourceStateNumber As Integer = Integer.Parse(strMap(0))
                            Dim targetStateNumber As Integer = Integer.Parse(strMap(1))

                            ' Duplicate source states are ignored rather than overwritten.
                            If _logicStateMappingDict.ContainsKey(sourceStateNumber) = False Then
                                _logicStateMappingDict.Add(sourceStateNumber, targetStateNumber)
                            End If
                            _logicStateMappingEnabled = True

                        Catch
                            'goofed up logic state mapping
                        End Try
                    End If


                    'Load the image for each logic state #I:
                ElseIf (Microsoft.VisualBasic.Left(Line, 4) = "//#I") Then
                    'Since we made this dictionary, verify that it is initialized before addding any kind of key to it.
                    If IsNothing(_logicStateImageDict) = False Then

                        Try
                            ' IndexOf finds the first colon, so the path after it may itself
                            ' contain colons, such as a drive letter.
                            Dim ind As Integer = Line.IndexOf(":") + 1
                            Dim indTwo As Integer = Line.Length
                            Dim imagePath As String = Line.Substring(ind, indTwo - ind)

                            Dim lsIndexStart As Integer = Line.IndexOf("//#I") + 4
                            Dim lsIndexEnd As Integer = Line.IndexOf(":")
                            Dim lsStringNumber As String = Line.Substring(lsIndexStart, lsIndexEnd - lsIndexStart)


                            ' The text between "//#I" and the colon has "LS" and "_IMAGE" removed
                            ' before parsing. "//#ILS2_IMAGE: x.png" gives state 2 with path
                            ' "x.png". A line with no colon makes the length negative and is
                            ' skipped by the Catch.
                            Dim stateNumber As Integer = Integer.Parse(lsStringNumber.Trim().ToUpper().Replace("LS", "").Replace("_IMAGE", ""))
                            Dim sourceStateNumber As Integer = stateNumber

                            Dim targetImagePath As String = imagePath.Trim()

                            If _logicStateImageDict.ContainsKey(sourceStateNumber) = False Then
                                _logicStateImageDict.Add(sourceStateNumber, targetImagePath)
                            End If
                            _logicStateImageDisplayEnabled = True
                        Catch
                            'goofed up logic state image
                        End Try
                    End If


                ElseIf (Microsoft.VisualBasic.Left(Line, 4) = "//#O") Then
                    ' This matches the V3 layout handling: the same comma-space split, and a parse
                    ' failure that aborts the load.
                    strList = Microsoft.VisualBasic.Split(Microsoft.VisualBasic.Right(Line, Len(Line) - 4), ", ")
                    'Overrides the Redim Preserve (fixes a bug)
                    ReDim Preserve _Pins(UBound(strList))
                    For i = 0 To UBound(strList)
                        _Pins(i) = strList(i).Trim()
                    Next

                    'Parse to determine bitorder
                    retVal = parseBitOrder(Line)
                    If Not retVal Then Throw New Exception("Unable to parse the pin layout")

                ElseIf (Microsoft.VisualBasic.Left(Line, 4) = "//#P") Then
                    strList = Microsoft.VisualBasic.Split(Microsoft.VisualBasic.Right(Line, Len(Line) - 4), ", ")
                    'Overrides the Redim Preserve (fixes a bug)
                    ReDim Preserve _PinsPretty(UBound(strList))
                    For i = 0 To UBound(strList)
                        _PinsPretty(i) = strList(i).Trim()
                    Next

                    'Read Parallel Patterns
                ElseIf (Line.ToUpper().TrimStart().StartsWith("MAIN_PAT #P")) Then

                    'MAIN_PAT #PATTn name
                    strList = Microsoft.VisualBasic.Split(Line, " ")
                    'Overrides the Redim Preserve (fixes a bug)
                    ReDim Preserve _PatternsParallel(NumPatternsParallel + 1)
                    ' The key is the whole trimmed header line. A repeated header makes Add throw
                    ' and the load fails.
                    patternsParallelNameDict.Add(Line.Trim, NumPatternsParallel)
                    _PatternsParallel(NumPatternsParallel).PatternName = strList(1).Trim
                    Line = freader.ReadLine()
                    'Search the { String for the start of the pattern
                    If Line.Contains("{") Then
                        Do
                            'Read Pattern in to buffer
                            Line = freader.ReadLine

                            REM Handle Typical Cases
                            If ((Line.ToUpper().Trim() = "//") Or (Line.ToUpper().Trim() = "")) Then
                                ' Blank and "//" lines inside a block are skipped, so unlike V3
                                ' they do not break the row parse.
                                Continue Do
                            End If

                            'Search for the } String for end of pattern
                            If Line.Contains("}") Then Exit Do
                            'Create full pattern name
                            start_idx = InStr(Line, "*")
                            end_idx = InStrRev(Line, "*")
                            _str = Mid(Line, start_idx, end_idx - start_idx + 1)
                            'Overrides the Redim Preserve (fixes a bug)
                            ReDim Preserve _PatternsParallel(NumPatternsParallel).OutBuffer(_PatternsParallel(NumPatternsParallel).PatternSize)

                            _PatternsParallel(NumPatternsParallel).OutBuffer(_PatternsParallel(NumPatternsParallel).PatternSize) = GetOutBuffer(_str)
                            _PatternsParallel(NumPatternsParallel).PatternSize = _PatternsParallel(NumPatternsParallel).PatternSize + 1
                        Loop
                    End If
                    _NumPatternsParallel += 1

                    'Attenuation
                ElseIf (Line.ToUpper().TrimStart().StartsWith("MAIN_PAT #")) Then

                    'MAIN_PAT #PATTn name
                    strList = Microsoft.VisualBasic.Split(Line, " ")
                    'Overrides the Redim Preserve (fixes a bug)
                    ReDim Preserve _PatternsSerial(NumPatternsSerial + 1)
                    ' A repeated serial header line throws on Add and fails the load.
                    patternsSerialNameDict.Add(Line.Trim, NumPatternsSerial)
                    _PatternsSerial(NumPatternsSerial).PatternName = strList(1).Trim
                    Line = freader.ReadLine()
                    'Search the { String for the start of the pattern
                    If Line.Contains("{") Then
                        Do
                            'Read Pattern in to buffer
                            Line = freader.ReadLine


                            REM Handle Typical Cases
                            If ((Line.ToUpper().Trim() = "//") Or (Line.ToUpper().Trim() = "")) Then
                                Continue Do
                            End If

                            'Search for the } String for end of pattern
                            If Line.Contains("}") Then Exit Do
                            'Create full pattern name
                            start_idx2 = InStr(Line, "*")
                            end_idx2 = InStrRev(Line, "*")
                            _str = Mid(Line, start_idx2, end_idx2 - start_idx2 + 1)
                            'Overrides the Redim Preserve (fixes a bug)
                            ReDim Preserve _PatternsSerial(NumPatternsSerial).OutBuffer(_PatternsSerial(NumPatternsSerial).PatternSize)
                            _PatternsSerial(NumPatternsSerial).OutBuffer(_PatternsSerial(NumPatternsSerial).PatternSize) = GetOutBuffer(_str)
                            _PatternsSerial(NumPatternsSerial).PatternSize = _PatternsSerial(NumPatternsSerial).PatternSize + 1
                        Loop
                    End If
                    _NumPatternsSerial += 1


                End If
            Loop
            freader.Close()
            Return True
        Catch ex As Exception
            If freader IsNot Nothing Then freader.Close()
            MsgBox("Unable to process Test Vector file. Possibly malformed or wrong file version.")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Accepts the same file layout as V4 and behaves the same way.
    ''' </summary>
    Public Function LoadTestVectorV5(ByVal FileName As String, Optional ByVal logicStateConversion As Dictionary(Of Integer, Integer) = Nothing) As Boolean

        REM Load using borrowed the load vector v4 functionality
        Return LoadTestVectorV4(FileName, logicStateConversion)

    End Function


    ''' <summary>
    ''' Builds one output byte from a row. Each 1 between the outer asterisks ORs in the mask for
    ''' that column, counting from zero. If COL0 maps to 1 and COL2 maps to 4, "*101*" gives 5. Any
    ''' character other than 1, or a column with no PIN_ORDER entry, adds nothing. So before any
    ''' layout line is parsed, every row gives 0.
    ''' </summary>
    Private Function GetOutBuffer(ByVal HorizontalPattern As String) As Byte
        'Translates a Horizontal String of Ones and Zeros to the Corresponding Byte Format to Send Down the Pipe
        REM Get Start of Column String
        Dim clmnStartIndx As Integer = InStr(HorizontalPattern, "*")
        Dim clmnEndIndx As Integer = InStrRev(HorizontalPattern, "*")

        REM Get string of 1's and 0's
        Dim clmnString As String = Mid(HorizontalPattern, clmnStartIndx + 1, clmnEndIndx - clmnStartIndx - 1)
        Dim clmnKey As String
        Dim dig As Integer


        GetOutBuffer = 0
        For dig = 1 To Len(clmnString)
            If (Mid(clmnString, dig, 1) = "1") Then
                clmnKey = "COL" & (dig - 1).ToString
                If (PIN_ORDER.ContainsKey(clmnKey)) Then
                    GetOutBuffer = GetOutBuffer Or PIN_ORDER(clmnKey)
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Rebuilds the three pin dictionaries from a layout line. The line minus its first four
    ''' characters is split on comma-space, and each name is matched uppercased and trimmed. Column
    ''' n gets key "COLn", for example "//#OVIO, FOO" gives COL0 as PIN_TX and COL1 as PIN_NONE.
    ''' </summary>
    Private Function parseBitOrder(ByVal bitOrder As String) As Boolean
        ''Define Variables
        Dim _str As String
        Dim strList As String() = Microsoft.VisualBasic.Split(Microsoft.VisualBasic.Right(bitOrder, Len(bitOrder) - 4), ", ")
        Dim clmnKey As String
        Dim colCounter As Integer

        colCounter = -1
        ' All three are cleared first, so a later layout line fully replaces the earlier one
        ' rather than merging with it.
        PIN_NAMES.Clear()
        PIN_ORDER.Clear()
        PIN_VALS.Clear()

        ' Add throws on a repeated name, and a missing pin-map key also throws. Either way the
        ' Catch returns False. Listing both CTS and LED clashes, because both map to PIN_CTS.
        Try
            For Each _str In strList
                _str = _str.ToUpper.Trim
                colCounter = colCounter + 1
                clmnKey = "COL" & colCounter.ToString
                ''Based upon the string value, associate the correct PIN
                Select Case _str
                    Case "VIO"
                        PIN_NAMES.Add("PIN_TX", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_TX"))
                        PIN_VALS.Add("PIN_TX", _PINMAP("PIN_TX"))
                    Case "SEN"
                        PIN_NAMES.Add("PIN_RX", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_RX"))
                        PIN_VALS.Add("PIN_RX", _PINMAP("PIN_RX"))

                    Case "SCL"
                        PIN_NAMES.Add("PIN_RTS", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_RTS"))
                        PIN_VALS.Add("PIN_RTS", _PINMAP("PIN_RTS"))

                    Case "CTS"
                        PIN_NAMES.Add("PIN_CTS", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_CTS"))
                        PIN_VALS.Add("PIN_CTS", _PINMAP("PIN_CTS"))

                    Case "LED"
                        PIN_NAMES.Add("PIN_CTS", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_CTS"))
                        PIN_VALS.Add("PIN_CTS", _PINMAP("PIN_CTS"))

                    Case "SEN2"
                        PIN_NAMES.Add("PIN_DTR", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_DTR"))
                        PIN_VALS.Add("PIN_DTR", _PINMAP("PIN_DTR"))

                    Case "SEN3"
                        PIN_NAMES.Add("PIN_DSR", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_DSR"))
                        PIN_VALS.Add("PIN_DSR", _PINMAP("PIN_DSR"))

                    Case "DCD"
                        PIN_NAMES.Add("PIN_DCD", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_DCD"))
                        PIN_VALS.Add("PIN_DCD", _PINMAP("PIN_DCD"))

                    Case "SDA"
                        PIN_NAMES.Add("PIN_RI", colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_RI"))
                        PIN_VALS.Add("PIN_RI", _PINMAP("PIN_RI"))

                    ' Unrecognised names still use up a column and get the PIN_NONE mask.
                    Case Else
                        PIN_NAMES.Add(_str, colCounter)
                        PIN_ORDER.Add(clmnKey, _PINMAP("PIN_NONE"))
                        PIN_VALS.Add(_str, _PINMAP("PIN_NONE"))
                End Select
            Next _str
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Uses the same name-to-pin table as parseBitOrder, so the two must be kept in step. Matching
    ''' ignores case and surrounding spaces, but unlike parseBitOrder an unknown name throws instead
    ''' of mapping to PIN_NONE.
    ''' </summary>
    Public Function lookupDrarozaToFtdiPinName(ByRef drarozaName As String) As String

        Dim drarozaNameTrimmed As String = drarozaName.ToUpper().Trim()
        Select Case drarozaNameTrimmed
            Case "VIO"
                Return "PIN_TX"
            Case "SEN"
                Return "PIN_RX"
            Case "SCL"
                Return "PIN_RTS"
            Case "CTS"
                Return "PIN_CTS"
            Case "LED"
                Return "PIN_CTS"
            Case "SEN2"
                Return "PIN_DTR"
            Case "SEN3"
                Return "PIN_DSR"
            Case "DCD"
                Return "PIN_DCD"
            Case "SDA"
                Return "PIN_RI"
        End Select

        Throw New Exception("Contoso Pin Name not found")

    End Function

End Class
