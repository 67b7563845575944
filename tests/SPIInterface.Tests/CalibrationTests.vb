''' <summary>Analog > Initialize against the drive stand-in's A2D input.</summary>
<Collection("Program")>
Public Class CalibrationTests


    <Fact>
    Public Sub CalibrateThenSet()
        Using drive As New Drive("U", "3.0.05", "sweep=10")
            Connect(drive)
            After(3000, Sub() Click("btnSet"))
            Click("mnuInitialize")
            ' Swung 100..900, held at 600 with 596..604: C = 600, DB = 8, FS = 600 + min(300, 500).
            Assert.Equal(900D, Nud("nudFS").Value)
            Assert.Equal(600D, Nud("nudC").Value)
            Assert.Equal(8D, Nud("nudDB").Value)
            Assert.Equal("Set", Ctl(Of Button)("btnSet").Text)
            Assert.True(Ctl(Of Button)("btnSet").Enabled)
            ' Set writes the calibration. nudC is then spoiled only in the window, so Recall
            ' bringing back 600 shows the value was read from the drive.
            Click("btnSet")
            Nud("nudC").Value = 1
            Click("mnuRecall")
            Assert.Equal(900D, Nud("nudFS").Value)
            Assert.Equal(600D, Nud("nudC").Value)
            Assert.Equal(8D, Nud("nudDB").Value)
        End Using
    End Sub

    <Fact>
    Public Sub ExitDuringTheFirstPhaseAborts()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            ' Exit pressed one second into the first phase must leave the values shown at connect
            ' (1000, 512, 4) and keep the main window open.
            After(1000, Sub() Click("btnExit"))
            Click("mnuInitialize")
            Assert.Equal(1000D, Nud("nudFS").Value)
            Assert.Equal(512D, Nud("nudC").Value)
            Assert.Equal(4D, Nud("nudDB").Value)
            Assert.Equal("Exit", Ctl(Of Button)("btnExit").Text)
            Assert.False(Main.IsDisposed)
        End Using
    End Sub
End Class
