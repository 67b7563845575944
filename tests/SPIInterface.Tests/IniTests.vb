''' <summary>The program's INI helpers (StartUpModule) on a real file, through the kernel32 stand-in.</summary>
<Collection("Program")>
Public Class IniTests
    ''' <summary>
    ''' Each test instance builds its own temporary folder name from a fresh GUID, so files written
    ''' by one test do not land in another test's folder.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "spi-ini-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Writes text to setup.ini in that folder and points strIniFileName at it. It then returns the
    ''' platform path so the test can read the file back. The folder is created first because
    ''' WriteAllText needs it to exist.
    ''' </summary>
    Private Function UseFile(text As String) As String
        Directory.CreateDirectory(Dir)
        File.WriteAllText(Path.Combine(Dir, "setup.ini"), text)
        ' The program names its files with backslashes.
        SetVar("strIniFileName", Dir & "\setup.ini")
        Return Path.Combine(Dir, "setup.ini")
    End Function

    <Fact>
    Public Sub ReadsValuesAndDefaults()
        ' The section and key are asked for in other cases, and the file has spaces around names
        ' and values. So " Left = 12 " must read as 12 for "setup"/"LEFT", and "  VEL " must come
        ' back as "VEL".
        UseFile("[Setup]" & vbCrLf & " Left = 12 " & vbCrLf & "Name=  VEL " & vbCrLf & "[Other]" & vbCrLf & "Top=3" & vbCrLf)
        Assert.Equal(12, Run("GetIniInt", "setup", "LEFT", 5))
        Assert.Equal("VEL", Run("GetIniString", "Setup", "Name", "x"))
        ' Top exists only under [Other], so the read in Setup gets its default -1, not 3.
        Assert.Equal(-1L, Run("GetIniLng", "Setup", "Top", -1L))
        Assert.Equal("dflt", Run("GetIniString", "Missing", "Name", "dflt"))
        ' Every read from a file that is not there returns the caller's default, here 7.
        SetVar("strIniFileName", Dir & "\none.ini")
        Assert.Equal(7, Run("GetIniInt", "Setup", "Left", 7))
    End Sub

    <Fact>
    Public Sub WritesReplaceInPlaceAndAppend()
        ' LF-only endings and a blank line between sections show that writes keep the file's own
        ' line endings and spacing.
        Dim f = UseFile("[A]" & vbLf & "k1=1" & vbLf & "k2=2" & vbLf & vbLf & "[B]" & vbLf & "x=9" & vbLf)
        Assert.Equal(-1, Run("WriteIniString", "A", "k1", "10"))
        Run("WriteIniString", "A", "k3", "3")
        Run("WriteIniString", "C", "y", "new")
        ' k1 is replaced where it stood. k3 goes right after k2, ahead of the blank line. The new
        ' section [C] and its key are added at the end.
        Assert.Equal("[A]" & vbLf & "k1=10" & vbLf & "k2=2" & vbLf & "k3=3" & vbLf & vbLf & "[B]" & vbLf & "x=9" & vbLf & "[C]" & vbLf & "y=new" & vbLf, File.ReadAllText(f))
        Assert.Equal("10", Run("GetIniString", "A", "k1", ""))
    End Sub

    <Fact>
    Public Sub WriteIniSectionClearsTheSection()
        Dim f = UseFile("[LastOpened]" & vbCrLf & "File0=a" & vbCrLf & "File1=b" & vbCrLf & "[Setup]" & vbCrLf & "FileCt=2" & vbCrLf)
        ' A Nothing body empties LastOpened but keeps its header, as the expected text shows.
        Assert.Equal(-1, Run("WriteIniSection", "LastOpened", Nothing))
        Assert.Equal("[LastOpened]" & vbCrLf & "[Setup]" & vbCrLf & "FileCt=2" & vbCrLf, File.ReadAllText(f))
        Assert.Equal("", Run("GetIniString", "LastOpened", "File0", ""))
        ' A section body is key=value entries, each ended by a null character; here there is a
        ' single entry.
        Run("WriteIniSection", "LastOpened", "File0=c" & vbNullChar)
        Assert.Equal("c", Run("GetIniString", "LastOpened", "File0", ""))
    End Sub

    <Fact>
    Public Sub AWriteToAFolderThatIsNotThereFails()
        SetVar("strIniFileName", Dir & "\no\such\setup.ini")
        ' Writing into a folder that does not exist gives 0 instead of the -1 a good write
        ' returns.
        Assert.Equal(0, Run("WriteIniString", "A", "k", "v"))
    End Sub
End Class
