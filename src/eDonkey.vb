''' <summary>
''' Reads the header of a binary part file into eDonkeyPartFile, which keeps a collection of
''' eDonkeyFileGap records for the byte ranges still missing. GetInfosMule and GetInfos each reset
''' every field, open the file read-only, require a first byte of &amp;HE0, and then read a date, a
''' 16-byte ID, a 32-bit tag count and the tags themselves. Only GetInfosMule also reads a block of
''' partial hashes. Each tag is a type byte, a 16-bit name length and name, then either a
''' length-prefixed string (type 2) or a 4-byte number (type 3). A gap-start tag creates a gap
''' object that the next gap-end tag completes and adds, so the two must come in that order.
''' Four-byte numbers are turned into hex text by PrintHexByte and read back as little-endian
''' integers by ValueHex and NbHexa.
''' </summary>
Class eDonkeyFileGap
    Private mvarGapStart As Integer
    Private mvarGapEnd As Integer 'représente la position suivante au premier not-missing byte
    ''' <summary>
    ''' Set by the parser to GapEnd minus GapStart, so a gap from 100 to 250 records 150.
    ''' </summary>
    Private mvarGapBytesMissing As Integer
    ''' <summary>
    ''' Taken from the decimal digits that follow the first byte of the gap tag's name.
    ''' </summary>
    Private mvarGapNumber As Integer
    Public Property GapNumber() As Integer
        Get
            GapNumber = mvarGapNumber
        End Get
        Set(ByVal Value As Integer)
            mvarGapNumber = Value
        End Set
    End Property
    Public Property GapBytesMissing() As Integer
        Get
            GapBytesMissing = mvarGapBytesMissing
        End Get
        Set(ByVal Value As Integer)
            mvarGapBytesMissing = Value
        End Set
    End Property
    Public Property GapEnd() As Integer
        Get
            GapEnd = mvarGapEnd
        End Get
        Set(ByVal Value As Integer)
            mvarGapEnd = Value
        End Set
    End Property
    Public Property GapStart() As Integer
        Get
            GapStart = mvarGapStart
        End Get
        Set(ByVal Value As Integer)
            mvarGapStart = Value
        End Set
    End Property
End Class
''' <summary>
''' Both collections are created once in New and emptied in place by each read, so a reference
''' already taken from Gaps or PartialHashes sees the new contents.
''' </summary>
Class eDonkeyPartFile
    'Local variable(s) to hold property value(s)
    Private mvarVersion As Short 'local copy
    ''' <summary>
    ''' The four raw bytes are shown as characters by PrintByte, which skips zero bytes; no numeric
    ''' date is built.
    ''' </summary>
    Private mvarPartDate As String 'local copy
    ''' <summary>
    ''' Sixteen bytes become 32 hex characters.
    ''' </summary>
    Private mvarID As String 'local copy
    ''' <summary>
    ''' GetInfos never reads hashes, so after it this stays 0.
    ''' </summary>
    Private mvarNumberPartialHashes As Integer 'local copy
    Private mvarNumberMetaTags As Integer
    Private mvarPartialHashes As Collection 'local copy
    Private mvarFileName As String 'local copy
    Private mvarFileType As String 'local copy
    Private mvarFileFormat As String 'local copy
    Private mvarTempFileName As String 'local copy
    Private mvarSize As Integer 'local copy
    Private mvarSizeCopied As Integer 'local copy
    Private mvarPriority As String 'local copy
    Private mvarStatus As String 'local copy
    Private mvarGaps As Collection
    ''' <summary>
    ''' Sum of every gap's missing byte count.
    ''' </summary>
    Private mvarTotalMissing As Integer
    ''' <summary>
    ''' Lowest gap start seen; Int32.MaxValue when the parse succeeds but the file has no gap-start
    ''' tag.
    ''' </summary>
    Private mvarFirstGap As Integer
    Private mvarBlockComplete As Integer
    ' The bytes that each partial hash covers. BlockComplete counts the whole blocks before the
    ' first gap.
    Private Const BlockSize As Integer = 9728000

    ''' <summary>
    ''' Returns True only after every tag has been read. A missing file or a wrong first byte exits
    ''' without assigning the result, so the default False comes back. Zero partial hashes and any
    ''' runtime error also give False.
    ''' </summary>
    Public Function GetInfosMule(ByRef FileName As String) As Boolean
        Dim iFileNumber As Short
        Dim iCounter As Integer
        Dim iCounterGap As Integer
        Dim bCounter As Byte
        Dim bValueMetaTag() As Byte
        Dim bNumberMetaTags() As Byte
        Dim bTmp4Bytes() As Byte
        Dim bTmp16Bytes() As Byte
        Dim bNameMetaTag() As Byte
        Dim bTmp2Bytes() As Byte
        Dim btmp2() As Byte
        Dim iLenMetaTag As Integer
        Dim iLenValueMetaTag As Integer
        Dim bFirstMetaTag As Byte
        Dim iNumberPartialHashes As Integer
        Dim oGap As New eDonkeyFileGap
        Dim iNumberMetaTags As Integer
        Dim iFirstGapStart As Integer
        Dim iGapStart As Integer
        Dim iGapMissing As Integer
        Dim iTotalMissing As Integer
        ' Any exception here or in a called helper, such as a bad hex digit in NbHexa, jumps to
        ' the handler, which closes the file.
        On Error GoTo ErrorPartFileMule

        iCounter = 1
        ' Starting at the largest Integer makes the first gap start read always smaller.
        iFirstGapStart = System.Int32.MaxValue
        ' All fields are cleared before any check, so an early exit never leaves values from an
        ' earlier file.
        mvarVersion = 0
        mvarPartDate = ""
        mvarID = ""
        mvarNumberPartialHashes = 0
        mvarNumberMetaTags = 0
        ClearingCollection(mvarPartialHashes)
        mvarFileName = ""
        mvarFileType = ""
        mvarFileFormat = ""
        mvarTempFileName = ""
        mvarSize = 0
        mvarSizeCopied = 0
        mvarPriority = ""
        mvarStatus = ""
        ClearingCollection(mvarGaps)
        mvarTotalMissing = 0
        mvarFirstGap = 0
        mvarBlockComplete = 0
        ' Dir returns an empty string when nothing matches the path.
        If Dir(FileName) = "" Then Exit Function
        iFileNumber = FreeFile()
        FileOpen(iFileNumber, FileName, OpenMode.Binary, OpenAccess.Read)
        ' A record number of -1 reads at the current position, so every FileGet in this method
        ' reads the file strictly in sequence.
        FileGet(iFileNumber, bCounter, -1)
        mvarVersion = bCounter
        iCounter = iCounter + 1
        If mvarVersion <> &HE0 Then
            FileClose(iFileNumber)
            Exit Function
        End If
        ' FileGet fills as many bytes as the array holds, so each ReDim sets how much the next
        ' read consumes.
        ReDim bTmp4Bytes(3)
        FileGet(iFileNumber, bTmp4Bytes, -1)
        mvarPartDate = PrintByte(bTmp4Bytes)
        iCounter = iCounter + 4
        ReDim bTmp16Bytes(15)
        FileGet(iFileNumber, bTmp16Bytes, -1)
        mvarID = PrintHexByte(bTmp16Bytes)
        iCounter = iCounter + 16
        'PartialHash
        ReDim bTmp2Bytes(1)
        FileGet(iFileNumber, bTmp2Bytes, -1)
        iCounter = iCounter + 2
        ' Little-endian 16-bit count: bytes 03 01 give 3 + 1 * 256 = 259.
        iNumberPartialHashes = bTmp2Bytes(0) + bTmp2Bytes(1) * 256
        mvarNumberPartialHashes = iNumberPartialHashes

        ' Unlike GetInfos, a header with no hashes is reported as a failure.
        If mvarNumberPartialHashes = 0 Then
            GetInfosMule = False
            FileClose(iFileNumber)
            Exit Function
        End If
        For iCounterGap = 0 To iNumberPartialHashes - 1
            FileGet(iFileNumber, bTmp16Bytes, -1)
            ' Hashes are stored as hex strings in file order and are reached through the 1-based
            ' Collection.
            mvarPartialHashes.Add(PrintHexByte(bTmp16Bytes))
            iCounter = iCounter + 16
        Next iCounterGap
        'metatag
        ReDim bNumberMetaTags(3)
        FileGet(iFileNumber, bNumberMetaTags, -1)
        iCounter = iCounter + 4

        iNumberMetaTags = 0
        ' Little-endian 32-bit count: bytes 00 01 00 00 give 256. 256 ^ i is a Double, so the sum
        ' is converted back to Integer on each assignment.
        For iCounterGap = 0 To 3
            iNumberMetaTags = iNumberMetaTags + bNumberMetaTags(iCounterGap) * 256 ^ (iCounterGap)
        Next iCounterGap
        'number of metatag
        mvarNumberMetaTags = iNumberMetaTags

        ' A count of zero skips the loop and leaves no gaps.
        For iCounterGap = 0 To iNumberMetaTags - 1 'total metatag
            FileGet(iFileNumber, bFirstMetaTag, -1)
            ReDim bTmp2Bytes(1)
            FileGet(iFileNumber, bTmp2Bytes, -1)
            iCounter = iCounter + 3
            iLenMetaTag = bTmp2Bytes(0) + bTmp2Bytes(1) * 256 'taille metatag
            ' A zero name length gives an empty array; a type-3 tag would then fail at
            ' bNameMetaTag(0) and end in the error handler.
            ReDim bNameMetaTag(0 To iLenMetaTag - 1)
            FileGet(iFileNumber, bNameMetaTag, -1)
            iCounter = iCounter + iLenMetaTag
            ' Tag types other than 2 and 3 read no value, so the next tag is read straight after
            ' the name.
            If bFirstMetaTag = &H2 Then 'bFirstMetaTag = H2
                ReDim btmp2(1)
                FileGet(iFileNumber, btmp2, -1)
                iCounter = iCounter + 2
                ' Value length, little-endian like the name length.
                iLenValueMetaTag = btmp2(0) + btmp2(1) * 256 'taille de la valeur
                ReDim bValueMetaTag(0 To iLenValueMetaTag - 1)
                FileGet(iFileNumber, bValueMetaTag, -1)
                iCounter = iCounter + iLenValueMetaTag
                ' String tags with longer names are still read in full, which keeps the following
                ' tags aligned.
                If iLenMetaTag = 1 Then
                    ' Unknown single-byte IDs are read and ignored.
                    Select Case bNameMetaTag(0)
                        Case &H1
                            'file name
                            mvarFileName = PrintByte(bValueMetaTag)
                        Case &H3
                            'file type
                            mvarFileType = PrintByte(bValueMetaTag)
                        Case &H4
                            'file format
                            mvarFileFormat = PrintByte(bValueMetaTag)
                        Case &H12
                            'temporary file name
                            mvarTempFileName = PrintByte(bValueMetaTag)
                    End Select
                End If
            ElseIf bFirstMetaTag = &H3 Then 'bFirstMetaTag = H3
                ' Type-3 values are always exactly four bytes.
                ReDim bValueMetaTag(3)
                FileGet(iFileNumber, bValueMetaTag, -1)
                iCounter = iCounter + 4
                If iLenMetaTag = 1 Then
                    Select Case bNameMetaTag(0)
                        Case &H2
                            'file size
                            mvarSize = ValueHex(PrintHexByte(bValueMetaTag))
                        Case &H8
                            'number of byte already copied
                            mvarSizeCopied = ValueHex(PrintHexByte(bValueMetaTag))
                        Case &H13
                            'priority
                            mvarPriority = GetPriority(bValueMetaTag)
                        Case &H14
                            'status
                            mvarStatus = GetStatus(bValueMetaTag)
                    End Select
                Else
                    ' Names longer than one byte are matched on their first byte only.
                    Select Case bNameMetaTag(0)
                        Case &H9
                            'gap start & number
                            If iLenMetaTag = 2 Then
                                oGap = New eDonkeyFileGap
                                oGap.GapStart = ValueHex(PrintHexByte(bValueMetaTag))
                                oGap.GapNumber = Val(Chr(bNameMetaTag(1)))
                            ElseIf iLenMetaTag = 3 Then
                                oGap = New eDonkeyFileGap
                                oGap.GapStart = ValueHex(PrintHexByte(bValueMetaTag))
                                oGap.GapNumber = CInt(Chr(bNameMetaTag(1)) + Chr(bNameMetaTag(2)))
                            End If
                            ' Kept for the end tag that follows, which subtracts it.
                            iGapStart = ValueHex(PrintHexByte(bValueMetaTag))
                            ' Gap-start tags may come in any order; the smallest start is what is
                            ' kept.
                            If iGapStart < iFirstGapStart Then
                                iFirstGapStart = iGapStart 'test premier gap
                            End If
                        Case &HA
                            'gap end
                            iGapMissing = ValueHex(PrintHexByte(bValueMetaTag)) - iGapStart
                            iTotalMissing = iTotalMissing + iGapMissing
                            oGap.GapEnd = ValueHex(PrintHexByte(bValueMetaTag))
                            oGap.GapBytesMissing = iGapMissing
                            mvarGaps.Add(oGap)
                    End Select
                End If
            End If
        Next iCounterGap

        ' Totals are copied to fields only after the whole loop; an error inside the loop leaves
        ' these at 0.
        mvarTotalMissing = iTotalMissing
        mvarFirstGap = iFirstGapStart
        ' Integer division by block size rounded down: a first gap at 20,000,000 gives 2.05 and so
        ' 2. With no gap, Int32.MaxValue gives 220.
        mvarBlockComplete = Int(iFirstGapStart / BlockSize)

        FileClose(iFileNumber)
        GetInfosMule = True
        Exit Function
ErrorPartFileMule:
        ' Fields already filled before the error keep their values; only the three totals stay
        ' cleared.
        FileClose(iFileNumber)
        GetInfosMule = False
    End Function
    ''' <summary>
    ''' Follows the same steps as GetInfosMule, except that it discards one extra byte after the
    ''' version and has no partial-hash section, so NumberPartialHashes stays 0 and a file without
    ''' hashes still succeeds. Changes to tag parsing must be made in both methods to keep them
    ''' alike.
    ''' </summary>
    Public Function GetInfos(ByRef FileName As String) As Boolean
        Dim iFileNumber As Short
        Dim iCounter As Integer
        Dim iCounterGap As Integer
        Dim bCounter As Byte
        Dim bValueMetaTag() As Byte
        Dim bNumberMetaTags() As Byte
        Dim bTmp4Bytes() As Byte
        Dim bTmp16Bytes() As Byte
        Dim bNameMetaTag() As Byte
        Dim bTmp2Bytes() As Byte
        Dim btmp2() As Byte
        Dim iLenMetaTag As Integer
        Dim iLenValueMetaTag As Integer
        Dim bFirstMetaTag As Byte
        Dim oGap As New eDonkeyFileGap
        Dim iNumberMetaTags As Integer
        Dim iFirstGapStart As Integer
        Dim iGapStart As Integer
        Dim iGapMissing As Integer
        Dim iTotalMissing As Integer
        On Error GoTo ErrorPartFile

        iCounter = 1
        iFirstGapStart = System.Int32.MaxValue
        mvarVersion = 0
        mvarPartDate = ""
        mvarID = ""
        mvarNumberPartialHashes = 0
        mvarNumberMetaTags = 0
        ClearingCollection(mvarPartialHashes)
        mvarFileName = ""
        mvarFileType = ""
        mvarFileFormat = ""
        mvarTempFileName = ""
        mvarSize = 0
        mvarSizeCopied = 0
        mvarPriority = ""
        mvarStatus = ""
        ClearingCollection(mvarGaps)
        mvarTotalMissing = 0
        mvarFirstGap = 0
        mvarBlockComplete = 0
        ' Exits with the default False, as in GetInfosMule.
        If Dir(FileName) = "" Then Exit Function
        iFileNumber = FreeFile()
        FileOpen(iFileNumber, FileName, OpenMode.Binary, OpenAccess.Read)
        FileGet(iFileNumber, bCounter, -1)
        mvarVersion = bCounter
        iCounter = iCounter + 1
        If mvarVersion <> &HE0 Then
            FileClose(iFileNumber)
            Exit Function
        End If
        ' This byte is read only to move past it; its value is overwritten and not kept.
        FileGet(iFileNumber, bCounter, -1)
        iCounter = iCounter + 1
        ReDim bTmp4Bytes(3)
        FileGet(iFileNumber, bTmp4Bytes, -1)
        mvarPartDate = PrintByte(bTmp4Bytes)
        iCounter = iCounter + 4
        ReDim bTmp16Bytes(15)
        FileGet(iFileNumber, bTmp16Bytes, -1)
        mvarID = PrintHexByte(bTmp16Bytes)
        iCounter = iCounter + 16
        'metatag
        ReDim bNumberMetaTags(3)
        ' Here the tag count follows the ID directly.
        FileGet(iFileNumber, bNumberMetaTags, -1)
        iCounter = iCounter + 4

        iNumberMetaTags = 0
        For iCounterGap = 0 To 3
            iNumberMetaTags = iNumberMetaTags + bNumberMetaTags(iCounterGap) * 256 ^ (iCounterGap)
        Next iCounterGap
        'number of metatag
        mvarNumberMetaTags = iNumberMetaTags

        ' Tag layout and field mapping are identical to GetInfosMule.
        For iCounterGap = 0 To iNumberMetaTags - 1 'total metatag
            FileGet(iFileNumber, bFirstMetaTag, -1)
            ReDim bTmp2Bytes(1)
            FileGet(iFileNumber, bTmp2Bytes, -1)
            iCounter = iCounter + 3
            iLenMetaTag = bTmp2Bytes(0) + bTmp2Bytes(1) * 256 'taille metatag
            ReDim bNameMetaTag(0 To iLenMetaTag - 1)
            FileGet(iFileNumber, bNameMetaTag, -1)
            iCounter = iCounter + iLenMetaTag
            If bFirstMetaTag = &H2 Then 'bFirstMetaTag = H2
                ReDim btmp2(1)
                FileGet(iFileNumber, btmp2, -1)
                iCounter = iCounter + 2
                iLenValueMetaTag = btmp2(0) + btmp2(1) * 256 'taille de la valeur
                ReDim bValueMetaTag(0 To iLenValueMetaTag - 1)
                FileGet(iFileNumber, bValueMetaTag, -1)
                iCounter = iCounter + iLenValueMetaTag
                If iLenMetaTag = 1 Then
                    Select Case bNameMetaTag(0)
                        Case &H1
                            'file name
                            mvarFileName = PrintByte(bValueMetaTag)
                        Case &H3
                            'file type
                            mvarFileType = PrintByte(bValueMetaTag)
                        Case &H4
                            'file format
                            mvarFileFormat = PrintByte(bValueMetaTag)
                        Case &H12
                            'temporary file name
                            mvarTempFileName = PrintByte(bValueMetaTag)
                    End Select
                End If
            ElseIf bFirstMetaTag = &H3 Then 'bFirstMetaTag = H3
                ReDim bValueMetaTag(3)
                FileGet(iFileNumber, bValueMetaTag, -1)
                iCounter = iCounter + 4
                If iLenMetaTag = 1 Then
                    Select Case bNameMetaTag(0)
                        Case &H2
                            'file size
                            mvarSize = ValueHex(PrintHexByte(bValueMetaTag))
                        Case &H8
                            'number of byte already copied
                            mvarSizeCopied = ValueHex(PrintHexByte(bValueMetaTag))
                        Case &H13
                            'priority
                            mvarPriority = GetPriority(bValueMetaTag)
                        Case &H14
                            'status
                            mvarStatus = GetStatus(bValueMetaTag)
                    End Select
                Else
                    Select Case bNameMetaTag(0)
                        Case &H9
                            'gap start & number
                            If iLenMetaTag = 2 Then
                                oGap = New eDonkeyFileGap
                                oGap.GapStart = ValueHex(PrintHexByte(bValueMetaTag))
                                oGap.GapNumber = Val(Chr(bNameMetaTag(1)))
                            ElseIf iLenMetaTag = 3 Then
                                oGap = New eDonkeyFileGap
                                oGap.GapStart = ValueHex(PrintHexByte(bValueMetaTag))
                                oGap.GapNumber = CInt(Chr(bNameMetaTag(1)) + Chr(bNameMetaTag(2)))
                            End If
                            iGapStart = ValueHex(PrintHexByte(bValueMetaTag))
                            If iGapStart < iFirstGapStart Then
                                iFirstGapStart = iGapStart 'test premier gap
                            End If
                        Case &HA
                            'gap end
                            iGapMissing = ValueHex(PrintHexByte(bValueMetaTag)) - iGapStart
                            iTotalMissing = iTotalMissing + iGapMissing
                            oGap.GapEnd = ValueHex(PrintHexByte(bValueMetaTag))
                            oGap.GapBytesMissing = iGapMissing
                            mvarGaps.Add(oGap)
                    End Select
                End If
            End If
        Next iCounterGap

        mvarTotalMissing = iTotalMissing
        mvarFirstGap = iFirstGapStart
        ' Same rounding as in GetInfosMule: 220 when the file has no gaps.
        mvarBlockComplete = Int(iFirstGapStart / BlockSize)

        FileClose(iFileNumber)
        GetInfos = True
        Exit Function
ErrorPartFile:
        ' Partly filled fields remain, as in GetInfosMule.
        FileClose(iFileNumber)
        GetInfos = False
    End Function
    ''' <summary>
    ''' Empties the collection in place instead of replacing it, so outside references stay valid.
    ''' The collection must not be Nothing, because Count is read first.
    ''' </summary>
    Private Sub ClearingCollection(ByRef oC As Collection)
        If oC.Count = 0 Then Exit Sub
        Dim iIndex As Integer
        ' Removing from the last index down keeps the remaining 1-based indexes valid while items
        ' are deleted.
        For iIndex = oC.Count To 1 Step -1
            oC.Remove(iIndex)
        Next iIndex
    End Sub
    ''' <summary>
    ''' Called only from New, so both collections exist before either read method clears them.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarGaps = New Collection
        mvarPartialHashes = New Collection
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' 0 after a reset or failure, 220 when a successful parse found no gaps.
    ''' </summary>
    Public ReadOnly Property BlockComplete() As Integer
        Get
            BlockComplete = mvarBlockComplete
        End Get
    End Property
    ''' <summary>
    ''' Distinguishes 0 (reset or failed before the totals) from Int32.MaxValue (parsed, no gap
    ''' starts).
    ''' </summary>
    Public ReadOnly Property FirstGap() As Integer
        Get
            FirstGap = mvarFirstGap
        End Get
    End Property
    Public ReadOnly Property TotalMissing() As Integer
        Get
            TotalMissing = mvarTotalMissing
        End Get
    End Property
    ''' <summary>
    ''' Returns the live collection; items are eDonkeyFileGap objects in the order their end tags
    ''' appeared.
    ''' </summary>
    Public ReadOnly Property Gaps() As Collection
        Get
            Gaps = mvarGaps
        End Get
    End Property
    Public ReadOnly Property Status() As String
        Get
            Status = mvarStatus
        End Get
    End Property
    Public ReadOnly Property Priority() As String
        Get
            Priority = mvarPriority
        End Get
    End Property
    Public ReadOnly Property SizeCopied() As Integer
        Get
            SizeCopied = mvarSizeCopied
        End Get
    End Property
    Public ReadOnly Property Size() As Integer
        Get
            Size = mvarSize
        End Get
    End Property
    Public ReadOnly Property TempFileName() As String
        Get
            TempFileName = mvarTempFileName
        End Get
    End Property
    Public ReadOnly Property FileFormat() As String
        Get
            FileFormat = mvarFileFormat
        End Get
    End Property
    Public ReadOnly Property FileType() As String
        Get
            FileType = mvarFileType
        End Get
    End Property
    Public ReadOnly Property FileName() As String
        Get
            FileName = mvarFileName
        End Get
    End Property
    ''' <summary>
    ''' Live collection of 32-character hex strings, empty after GetInfos.
    ''' </summary>
    Public ReadOnly Property PartialHashes() As Collection
        Get
            PartialHashes = mvarPartialHashes
        End Get
    End Property
    Public ReadOnly Property NumberMetaTags() As Integer
        Get
            NumberMetaTags = mvarNumberMetaTags
        End Get
    End Property
    Public ReadOnly Property NumberPartialHashes() As Integer
        Get
            NumberPartialHashes = mvarNumberPartialHashes
        End Get
    End Property
    Public ReadOnly Property ID() As String
        Get
            ID = mvarID
        End Get
    End Property
    Public ReadOnly Property PartDate() As String
        Get
            PartDate = mvarPartDate
        End Get
    End Property
    Public ReadOnly Property Version() As Short
        Get
            Version = mvarVersion
        End Get
    End Property
    ''' <summary>
    ''' Example: a first byte of 5 gives "Unknown Priority 5"; the other three value bytes are
    ''' ignored.
    ''' </summary>
    Private Function GetPriority(ByRef b() As Byte) As String
        Select Case b(0)
            Case 0 : Return "Low"
            Case 1 : Return "Normal"
            Case 2 : Return "High"
            Case Else : Return "Unknown Priority " & CStr(b(0))
        End Select
    End Function
    ''' <summary>
    ''' Reads only the first byte, like GetPriority.
    ''' </summary>
    Private Function GetStatus(ByRef b() As Byte) As String
        Select Case b(0)
            Case 0 : Return "Looking..."
            Case 1 : Return "Paused"
            Case Else : Return "Unknown Status " & CStr(b(0))
        End Select
    End Function
    ''' <summary>
    ''' Turns each non-zero byte into a character with Chr and drops zero bytes. If every byte is
    ''' zero, the result is never assigned and the function returns Nothing.
    ''' </summary>
    Private Function PrintByte(ByRef b() As Byte) As String
        Dim bCpt As Short
        Dim bLBound, bHBound As Short
        bLBound = LBound(b)
        bHBound = UBound(b)
        For bCpt = bLBound To bHBound
            If b(bCpt) <> &H0 Then
                PrintByte = PrintByte & Chr(b(bCpt))
            End If
        Next
    End Function
    ''' <summary>
    ''' Writes two uppercase hex digits per byte in array order, so {&amp;HA, 0, &amp;H1F} gives
    ''' "0A001F". An empty array leaves sTmp unassigned, so Nothing is returned.
    ''' </summary>
    Private Function PrintHexByte(ByRef b() As Byte) As String
        Dim bCpt As Short
        Dim bLBound, bHBound As Short
        Dim sHexChar, sTmp As String
        bLBound = LBound(b)
        bHBound = UBound(b)
        For bCpt = bLBound To bHBound
            If b(bCpt) <> &H0 Then
                sHexChar = Hex(b(bCpt))
                ' Hex gives one digit for values below 16, so padding keeps every byte exactly two
                ' characters wide, which ValueHex relies on.
                If Len(sHexChar) = 1 Then sHexChar = "0" & sHexChar
                sTmp = sTmp & sHexChar
            Else
                sTmp = sTmp & "00"
            End If
        Next
        Return sTmp
    End Function
    ''' <summary>
    ''' Reads the first eight hex characters as four bytes, least significant first: "10270000"
    ''' gives 16 + 39 * 256 = 10000. A pair shorter than two characters makes NbHexa return -1,
    ''' which is added into the sum. The powers of 256 are Doubles, so the total is converted back
    ''' to Integer.
    ''' </summary>
    Private Function ValueHex(ByRef sHex As String) As Integer
        Return NbHexa(Mid(sHex, 1, 2)) + NbHexa(Mid(sHex, 3, 2)) * 256 + NbHexa(Mid(sHex, 5, 2)) * (256 ^ 2) + NbHexa(Mid(sHex, 7, 2)) * (256 ^ 3)
    End Function
    ''' <summary>
    ''' Expects exactly two characters, with letters in uppercase only. Any other character fails in
    ''' CShort, and the exception reaches the caller's error handler.
    ''' </summary>
    Private Function NbHexa(ByRef s As String) As Integer 'demultiplexage d'un caractère hexadécimal on rentre XX = XX
        Dim iTmp1, iTmp2 As Integer
        Dim sTmp1, sTmp2 As String
        If Len(s) = 2 Then
            sTmp1 = Left(s, 1)
            Select Case sTmp1
                Case "A" : iTmp1 = 10
                Case "B" : iTmp1 = 11
                Case "C" : iTmp1 = 12
                Case "D" : iTmp1 = 13
                Case "E" : iTmp1 = 14
                Case "F" : iTmp1 = 15
                Case Else : iTmp1 = CShort(Left(s, 1))
            End Select
            sTmp2 = Right(s, 1)
            Select Case sTmp2
                Case "A" : iTmp2 = 10
                Case "B" : iTmp2 = 11
                Case "C" : iTmp2 = 12
                Case "D" : iTmp2 = 13
                Case "E" : iTmp2 = 14
                Case "F" : iTmp2 = 15
                Case Else : iTmp2 = CShort(Right(s, 1))
            End Select
            ' High digit times 16 plus low digit: "1F" gives 1 * 16 + 15 = 31.
            NbHexa = iTmp2 + (iTmp1 * 16)
        Else
            ' Any length other than two gives -1 instead of a byte value.
            NbHexa = -1
        End If
    End Function
End Class
