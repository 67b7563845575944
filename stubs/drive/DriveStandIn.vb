''' <summary>
''' Stand-in for the motor-drive interface board (a device that can't be had here). It reads the
''' program's request frames (DLE 01 L W0..W(L-1) DLE EOT) on stdin and writes one reply frame per
''' request on stdout, in one write, answering from settings it keeps in memory. Run it behind
''' socat on a pseudo-terminal (start-drive.sh). Command line:
'''   DriveStandIn LETTER VERSION [sweep=N] [blank] [stopafter=N]
''' LETTER is the identity (U u S s speed control, M F H L l h motor interface), VERSION as
''' 3.0.05 (sent as the bytes 30 05); sweep=N: the A2D input swings over its range for the
''' first N readings (20 by default), then rests at its center with a little spread.
''' The board's bootloader: entered on the unlock command (&amp;H8A with the code 2956102), or
''' at start with "blank" (a board with no program, answering '$'); it answers the "::"
''' commands and the Intel HEX lines of an upgrade, takes the new version and identity from
''' the FF60 and FF70 records, and starts the application again on "::r" (or on the program's
''' reset packet, a write that is no "::" command or HEX line). stopafter=N: the board stops
''' answering at the HEX line after the first N. Erasing ("::e") puts the PWM settings back to their defaults.
''' </summary>
Module DriveStandIn
    Private Identity As Byte
    Private VerHi, VerLo As Byte
    Private Speed As Boolean
    Private Rev As Integer   ' version x 1000, 3.0.05 -> 3005
    ' Reply images by read command; index k is the reply's data byte Rk.
    Private ReadOnly Pages As New Dictionary(Of Integer, Byte())
    Private A2DReads, SweepReads As Integer
    Private VelReads As Integer
    ' The bootloader: on, its status byte, the data of its last command, the serial number.
    Private Boot As Boolean
    Private BootStatus As Byte
    Private BootData As Byte() = {}
    Private Const Serial As String = "SN0001"
    Private NewVerHi, NewVerLo, NewIdentity As Byte
    Private HexLines As Integer, StopAfter As Integer = -1, Stopped As Boolean

    Sub Main(args() As String)
        Identity = AscW(args(0)(0))
        Dim v = args(1).Split("."c)
        VerHi = CByte(CInt(v(0)) * 16 + CInt(v(1)))
        VerLo = Convert.ToByte(v(2), 16)
        Rev = CInt(v(0)) * 1000 + CInt(v(1)) * 100 + CInt(v(2))
        Speed = "UuSs".Contains(ChrW(Identity))
        SweepReads = 20
        For Each a In args
            If a.StartsWith("sweep=") Then SweepReads = CInt(a.Substring(6))
            If a.StartsWith("stopafter=") Then StopAfter = CInt(a.Substring(10))
            If a = "blank" Then Boot = True
        Next
        NewVerHi = VerHi : NewVerLo = VerLo : NewIdentity = Identity
        If Boot Then VerHi = &HFF : VerLo = &HFF   ' no program: no version
        FillPages()

        Dim input = Console.OpenStandardInput(), output = Console.OpenStandardOutput()
        Console.Error.WriteLine("drive ready")
        Do
            Dim request = ReadFrame(input)
            If request Is Nothing Then Exit Do
            Dim reply = If(Boot, BootAnswer(request), Answer(request))
            If reply Is Nothing Then Continue Do
            output.Write(reply, 0, reply.Length)
            output.Flush()
        Loop
    End Sub

    ''' <summary>The payload W0..W(L-1) of the next frame, or Nothing at the end of the input.</summary>
    Private Function ReadFrame(input As IO.Stream) As Byte()
        Dim prev = -1, b As Integer
        Do
            b = input.ReadByte()
            If b < 0 Then Return Nothing
            If prev = &H10 And b = 1 Then Exit Do
            prev = b
        Loop
        Dim length = input.ReadByte()
        If length < 0 Then Return Nothing
        Dim payload(length - 1) As Byte
        For i = 0 To length - 1
            b = input.ReadByte()
            If b < 0 Then Return Nothing
            payload(i) = CByte(b)
        Next
        input.ReadByte() : input.ReadByte()   ' DLE EOT
        Return payload
    End Function

    ''' <summary>The reply frame: DLE 01 L M0 R1..R(L-1) DLE EOT, with R1 the identity.</summary>
    Private Function Answer(w() As Byte) As Byte()
        Dim r(w.Length - 1) As Byte
        Dim cmd = w(0)
        r(0) = Identity
        If r.Length > 3 Then r(2) = VerHi : r(3) = VerLo
        Select Case cmd
            Case &H40, &H41, &H61, &H62, &H67
                Dim page = Pages(If(cmd = &H41, &H61, CInt(cmd)))
                Array.Copy(page, 4, r, 4, Math.Max(0, Math.Min(page.Length, r.Length) - 4))
            Case &H48
                Dim value = A2D()
                If r.Length > 3 Then r(2) = CByte(value \ 256) : r(3) = CByte(value And &HFF)
            Case &H63
                VelReads += 1
                Dim counts = CLng((1000 + 37 * (VelReads Mod 20)) * 1.67772)
                For i = 0 To 2
                    If 4 + i < r.Length Then r(4 + i) = CByte((counts >> (8 * (2 - i))) And &HFF)
                Next
            Case &H80, &H81, &HA1, &HA2, &HA7
                Store(w)
        End Select
        r(1) = Identity
        ' The unlock command starts the bootloader after this reply.
        If cmd = &H8A AndAlso Text(w).Contains("2956102") Then Boot = True
        Return Frame(r)
    End Function

    Private Function Frame(r() As Byte) As Byte()
        Dim f As New List(Of Byte) From {&H10, 1, CByte(r.Length)}
        f.AddRange(r)
        f.AddRange({CByte(&H10), CByte(4)})
        Return f.ToArray()
    End Function

    ''' <summary>The text of an upgrade packet: command, characters, checksum, 0D FF FF.</summary>
    Private Function Text(w() As Byte) As String
        Dim sb As New Text.StringBuilder
        For p = 1 To w.Length - 5
            If w(p) <> 0 Then sb.Append(ChrW(w(p)))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The bootloader's reply: '$', the application type, its status, then the data of its last
    ''' command. Nothing once it has stopped answering.
    ''' </summary>
    Private Function BootAnswer(w() As Byte) As Byte()
        Dim t = If(w(0) = &H80, Text(w), "")
        If HexLines = StopAfter AndAlso t.StartsWith(":") AndAlso Not t.StartsWith("::") Then Stopped = True
        If Stopped Then Return Nothing
        Dim r(w.Length - 1) As Byte
        If w(0) = &H80 Then
            If t = ":ZensaTec" Then
                BootStatus = 0
            ElseIf t.StartsWith("::") Then
                BootStatus = 0
                Select Case t
                    Case "::v" : BootData = {VerHi, VerLo}
                    Case "::c" : BootData = Encoding("0003" & "0001")
                    Case "::s" : BootData = Encoding(Serial)
                    Case "::r" : Restart()
                    Case "::e" : Put(&H61, 4, &H66, 90, &HAA, &H2E)   ' erased: default PWM values
                    Case Else : BootData = {}
                End Select
            ElseIf t.StartsWith(":") Then
                BootStatus = HexLine(t)
            Else
                Restart()
            End If
        End If
        r(0) = &H24
        r(1) = &H24
        If r.Length > 2 Then r(2) = 1
        If r.Length > 3 Then r(3) = BootStatus
        Array.Copy(BootData, 0, r, 4, Math.Max(0, Math.Min(BootData.Length, r.Length - 4)))
        Return Frame(r)
    End Function

    Private Function Encoding(s As String) As Byte()
        Return s.Select(Function(c) CByte(AscW(c))).ToArray()
    End Function

    ''' <summary>Takes one Intel HEX line; 0 when it is good, &amp;HC3 (bad HEX record) when not.</summary>
    Private Function HexLine(t As String) As Byte
        HexLines += 1
        Dim bytes As New List(Of Byte)
        Try
            For i = 1 To t.Length - 2 Step 2
                bytes.Add(Convert.ToByte(t.Substring(i, 2), 16))
            Next
        Catch ex As FormatException
            Return &HC3
        End Try
        If bytes.Count < 5 OrElse bytes.Count <> bytes(0) + 5 OrElse (bytes.Sum(Function(b) CInt(b)) And &HFF) <> 0 Then Return &HC3
        Dim address = bytes(1) * 256 + bytes(2)
        If bytes(3) = 0 AndAlso address = &HFF60 Then NewVerHi = bytes(4) : NewVerLo = bytes(5)
        If bytes(3) = 0 AndAlso address = &HFF70 Then NewIdentity = bytes(4)
        Return 0
    End Function

    ''' <summary>Leaves the bootloader and runs the (new) application.</summary>
    Private Sub Restart()
        Boot = False
        VerHi = NewVerHi : VerLo = NewVerLo
        If NewIdentity <> Identity Then
            Identity = NewIdentity
            Speed = "UuSs".Contains(ChrW(Identity))
            FillPages()
        End If
        Rev = (VerHi \ 16) * 1000 + (VerHi And 15) * 100 + (VerLo \ 16) * 10 + (VerLo And 15)
    End Sub

    ''' <summary>
    ''' Where a write lands in its read page: the page, the offset from payload byte p to reply byte
    ''' R(p + offset), the payload byte of the checksum, and the reply byte of the fault.
    ''' </summary>
    Private Sub Layout(cmd As Byte, ByRef page As Integer, ByRef offset As Integer, ByRef check As Integer, ByRef fault As Integer)
        offset = 3
        Select Case cmd
            Case &H80
                page = &H40
                If Speed Then
                    check = If(Rev < 3000, 20, If("Ss".Contains(ChrW(Identity)), 37, If(Rev <= 3003, 44, 51)))
                ElseIf Rev < 3000 Then
                    offset = 6 : check = 5 : fault = 15 : Return
                Else
                    check = If(Rev <= 3001, 13, 14)
                End If
            Case &H81, &HA1
                page = &H61
                check = If(If(Speed, Rev = 3000, Rev <= 3002), 8, 5)
            Case &HA7
                page = &H67 : check = 4
            Case &HA2
                page = &H62 : check = 49
                If Not Speed And Rev >= 3002 Then offset = 6
        End Select
        fault = check + offset
    End Sub

    ''' <summary>Stores a write whose checksum is good; a bad one sets the SPI checksum fault bit.</summary>
    Private Sub Store(w() As Byte)
        Dim page, offset, check, fault As Integer
        Layout(w(0), page, offset, check, fault)
        Dim image = Pages(page)
        Dim sum = 0
        For p = 0 To Math.Min(check, w.Length - 1)
            sum += w(p)
        Next
        If check >= w.Length OrElse (sum And &HFF) <> 0 Then
            image(fault) = CByte(image(fault) Or 4)
            Return
        End If
        For p = 1 To check - 1
            image(p + offset) = w(p)
        Next
        If page = &H61 Then image(5) = CByte(image(5) And &H7F)   ' bit 7 of PER: do not save
        image(fault) = CByte(image(fault) And Not 4)
    End Sub

    ''' <summary>
    ''' The A2D input: swung between 100 and 900 for the first SweepReads readings, then held at
    ''' 600 with a spread of 596 to 604 (a mean of 600 over every five readings).
    ''' </summary>
    Private Function A2D() As Integer
        A2DReads += 1
        If A2DReads <= SweepReads Then Return If(A2DReads Mod 2 = 0, 900, 100)
        Return 596 + (A2DReads Mod 5) * 2
    End Function

    Private Sub Put(page As Integer, at As Integer, ParamArray values() As Integer)
        For i = 0 To values.Length - 1
            Pages(page)(at + i) = CByte(values(i))
        Next
    End Sub

    Private Sub PutText(page As Integer, at As Integer, text As String, size As Integer)
        For i = 0 To size - 1
            Pages(page)(at + i) = If(i < text.Length, CByte(AscW(text(i))), CByte(&HFF))
        Next
    End Sub

    ''' <summary>The board's settings when it starts.</summary>
    Private Sub FillPages()
        For Each p In {&H40, &H61, &H62, &H67}
            Pages(p) = New Byte(71) {}
        Next
        PutText(&H40, 4, "DRV", 3)
        If Speed Then
            ' FS, CTR (lo, hi), DB, input mode, ACCL, DECL (LE32), VI, VM (LE24), MRC, MHC, HCDT,
            ' MSEL, MSDT, clock byte, step width, debounce, warning temperature, filter (LE16).
            Put(&H40, 7, &HE8, 3, 0, 2, 4, 0, &H20, &HA1, 7, 0, &H80, &H1A, 6, 0, &HB0, 4, 0, &H30, &H75, 0,
                40, 10, &H58, 2, 16, &H14, 0, 1, 12, 5, 75, 2, 0)
            ' A2 and PWM sources: FS, CTR, DB, filter.
            Put(&H40, 40, &HBC, 2, 0, 2, 6, 3, 0, &HFF, 3, 0, 0, 1, 1, 0)
            PutText(&H62, 4, "PN-1234", 32)
            PutText(&H62, 36, "SN0001", 16)
        Else
            ' MRC, MHC, MSEL, DIR, HCDT (hi, lo), clock type, clock filter, warning temperature, EN.
            Put(&H40, 7, 30, 8, 64, 1, 2, &HBC, 1, 3)
            If Rev >= 3000 Then Put(&H40, 15, 70, 1)
            Dim at = If(Rev >= 3002, 7, 4)
            PutText(&H62, 4, "DRV", 3)
            PutText(&H62, at, "MDM-5678", 32)
            PutText(&H62, at + 32, "SN0002", 16)
        End If
        Put(&H61, 4, &H57, 80, &H9B, &H26)
        Put(&H67, 4, &H41, &HFE, &HFD)
    End Sub
End Module
