''' <summary>
''' Checks what eDonkeyPartFile reads from .met files built by MetFile, where GetInfosMule takes the
''' newer format and GetInfos the older. Each test instance owns one temporary file: Read writes the
''' bytes there, asserts the chosen reader accepts them and returns the filled object, and Dispose
''' deletes the file. The cases cover hashes, named tags, gaps and their totals, counts and lengths
''' above 255, priority and status words, and files that are refused.
''' </summary>
Public Class PartFileTests
    Implements IDisposable
    ''' <summary>
    ''' GetTempFileName creates an empty file, distinct for each test instance.
    ''' </summary>
    Private ReadOnly mPath As String = IO.Path.GetTempFileName()

    Private Function Read(ByVal data As Byte(), Optional ByVal older As Boolean = False) As eDonkeyPartFile
        IO.File.WriteAllBytes(mPath, data)
        Dim part As New eDonkeyPartFile
        Assert.True(If(older, part.GetInfos(mPath), part.GetInfosMule(mPath)))
        Return part
    End Function

    <Fact>
    Public Sub NewerFormatReadsHashesTagsAndGaps()
        ' The gap at 50 comes first in the file, the one at 10 (number 12) second.
        Dim part = Read(Mule(2, TextTag(1, "Movie.avi"), TextTag(3, "Video"), TextTag(4, "avi"), TextTag(&H12, "001.part"),
                             NumberTag(Chr(2), 100), NumberTag(Chr(8), 70),
                             NumberTag(Chr(9) & "0", 50), NumberTag(Chr(10) & "0", 60),
                             NumberTag(Chr(9) & "12", 10), NumberTag(Chr(10) & "12", 30)))
        Assert.Equal(&HE0S, part.Version)
        Assert.Equal("DATE", part.PartDate)
        ' Sixteen zero bytes of ID read as 32 hex digits.
        Assert.Equal(New String("0"c, 32), part.ID)
        Assert.Equal(2, part.NumberPartialHashes)
        ' PartialHashes is 1-based, each hash being the hex of 16 bytes of its index.
        Assert.Equal(String.Concat(Enumerable.Repeat("01", 16)), part.PartialHashes(1))
        Assert.Equal(String.Concat(Enumerable.Repeat("02", 16)), part.PartialHashes(2))
        Assert.Equal(10, part.NumberMetaTags)
        Assert.Equal({"Movie.avi", "Video", "avi", "001.part"}, {part.FileName, part.FileType, part.FileFormat, part.TempFileName})
        Assert.Equal(100, part.Size)
        Assert.Equal(70, part.SizeCopied)
        Assert.Equal(2, part.Gaps.Count)
        Dim first As eDonkeyFileGap = part.Gaps(1), second As eDonkeyFileGap = part.Gaps(2)
        ' The gap number is the text after tag byte 9 or 10; missing = end - start, so 60 - 50 =
        ' 10 and 30 - 10 = 20.
        Assert.Equal({0, 50, 60, 10}, {first.GapNumber, first.GapStart, first.GapEnd, first.GapBytesMissing})
        Assert.Equal({12, 10, 30, 20}, {second.GapNumber, second.GapStart, second.GapEnd, second.GapBytesMissing})
        Assert.Equal(30, part.TotalMissing)
        ' FirstGap is the lowest start, 10, even though that gap comes second in the file.
        Assert.Equal(10, part.FirstGap)
    End Sub

    <Fact>
    Public Sub OlderFormatIsReadByGetInfosAlone()
        Dim data = Old(TextTag(1, "song.mp3"), NumberTag(Chr(2), 5000), NumberTag(Chr(8), 2500),
                       NumberTag(Chr(9) & "0", 2500), NumberTag(Chr(10) & "0", 5000))
        IO.File.WriteAllBytes(mPath, data)
        ' The older format's extra byte makes GetInfosMule refuse it.
        Assert.False(New eDonkeyPartFile().GetInfosMule(mPath))
        Dim part = Read(data, older:=True)
        Assert.Equal("DATE", part.PartDate)
        Assert.Equal({"song.mp3", "5000", "2500"}, {part.FileName, CStr(part.Size), CStr(part.SizeCopied)})
        Assert.Equal(2500, part.TotalMissing)
        Assert.Equal(0, part.PartialHashes.Count)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub CountsAndLengthsPastOneByteAndCompleteBlocks(ByVal older As Boolean)
        Dim name = New String("a"c, 300) & ".avi"
        ' A 304-character name and 1 + 2 + 300 = 303 tags need lengths and counts wider than one
        ' byte. The gap starts 5 bytes into the third 9728000-byte block, so 2 blocks are
        ' complete.
        Dim tags = {TextTag(1, name), NumberTag(Chr(9) & "0", 2 * 9728000 + 5), NumberTag(Chr(10) & "0", 3 * 9728000)}.
            Concat(Enumerable.Repeat(NumberTag(Chr(&H13), 1), 300)).ToArray()
        Dim part = Read(If(older, Old(tags), Mule(1, tags)), older)
        Assert.Equal({"303", name, "2"}, {CStr(part.NumberMetaTags), part.FileName, CStr(part.BlockComplete)})
        ' An empty tag list reads as zero tags in both formats.
        Assert.Equal(0, Read(If(older, Old(), Mule(1)), older).NumberMetaTags)
    End Sub

    <Theory>
    <InlineData(0, "Low", "Looking...")>
    <InlineData(1, "Normal", "Paused")>
    <InlineData(2, "High", "Unknown Status 2")>
    <InlineData(7, "Unknown Priority 7", "Unknown Status 7")>
    Public Sub PriorityAndStatusWords(ByVal value As Integer, ByVal priority As String, ByVal status As String)
        ' Tag &H13 gives the priority and &H14 the status; the value 2 is High as a priority but
        ' unknown as a status.
        Dim part = Read(Mule(1, NumberTag(Chr(&H13), value), NumberTag(Chr(&H14), value)))
        Assert.Equal(priority, part.Priority)
        Assert.Equal(status, part.Status)
    End Sub

    <Fact>
    Public Sub NoGapLeavesFirstGapAtMaxValue()
        Dim part = Read(Mule(1, NumberTag(Chr(2), 100), NumberTag(Chr(8), 100)))
        Assert.Equal(0, part.TotalMissing)
        ' With no gap tags, FirstGap reports Integer.MaxValue rather than 0.
        Assert.Equal(Integer.MaxValue, part.FirstGap)
    End Sub

    <Fact>
    Public Sub RefusedFiles()
        Dim part As New eDonkeyPartFile
        ' Newer format without partial hashes.
        IO.File.WriteAllBytes(mPath, Mule(0, TextTag(1, "a.avi")))
        Assert.False(part.GetInfosMule(mPath))
        ' A refused file leaves FileName empty.
        Assert.Equal("", part.FileName)
        ' A first byte other than &HE0.
        Dim data = Mule(1, TextTag(1, "a.avi"))
        data(0) = &HE1
        IO.File.WriteAllBytes(mPath, data)
        Assert.False(part.GetInfosMule(mPath))
        Assert.False(part.GetInfos(mPath))
        ' A file cut short inside its tags.
        data = Mule(1, TextTag(1, "a.avi"), NumberTag(Chr(2), 100))
        ' Dropping 3 bytes cuts into the last number tag's four-byte value.
        IO.File.WriteAllBytes(mPath, data.Take(data.Length - 3).ToArray())
        Assert.False(part.GetInfosMule(mPath))
        ' A file that isn't there.
        IO.File.Delete(mPath)
        ' A missing file gives False rather than an exception.
        Assert.False(part.GetInfosMule(mPath))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' RefusedFiles has already deleted the file; File.Delete does not throw on a missing path.
        IO.File.Delete(mPath)
    End Sub
End Class
