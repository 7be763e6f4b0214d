''' <summary>
''' Builds, sends and checks Modbus-style request frames for an instrument over a serial port or an
''' IP link. Besides plain register reads and writes, it covers requests addressed by an 8-character
''' serial number, a search that finds serial numbers on the link one character at a time, memory
''' and pointer reads, a keypress-and-screen read, and a date search over stored records. Most
''' requests go through MBoutdin, which sends the frame with a CRC-16 from CRCout or behind a TCP
''' header from TCPout, waits for a reply of the expected length and validates it; callers then take
''' data out of the validated frame. Timing rests on the shared StevTim counter, which Comm_Timer
''' moves one step toward zero per call, so the wait loops that spin on Application.DoEvents depend
''' on Comm_Timer running meanwhile. Received bytes arrive through RsReceiveData for the serial port
''' and through EthernetDataArrival, which collects into IPrec; Rec keeps the latest reply, and a
''' nonzero BrFlag makes requests give up.
''' </summary>
Module xb_CommModBus
    ''' <summary>
    ''' Shared tick counter: Comm_Timer raises a negative value by one per call until it reaches 0
    ''' and lowers a positive value the same way. Waits across the module spin until it reaches a
    ''' chosen value, so any code that sets it can end or stretch another wait.
    ''' </summary>
    Public StevTim As Int16
    ''' <summary>
    ''' Ethernet data builds up here from EthernetDataArrival until MBoutdin or SNMBreadT take it
    ''' and clear it. MBoutdin also clears it after each attempt so that leftover bytes are not read
    ''' as the next reply.
    ''' </summary>
    Public IPrec As String
    ''' <summary>
    ''' Cleared at the start of each request. Comm_Timer appends serial bursts here, and SNMBreadT
    ''' and SNMBwrite1 append their raw replies, which NetIskanje later reads.
    ''' </summary>
    Public Rec As String 'Sprejemni niz !!
    ''' <summary>
    ''' A nonzero value makes MBoutdin, RSoutin, MBoutin, SNMBreadT and SNMBwrite1 skip sending, and
    ''' it ends the receive loops of MBoutdin and SNMBwrite1 early.
    ''' </summary>
    Public BrFlag As Int16 'Znak da je komunik. prekinjena
    ''' <summary>
    ''' Number of send-and-wait attempts MBoutdin makes per request; at 0 it sends nothing and
    ''' returns an empty string.
    ''' </summary>
    Public CommPonovitev As Byte

    ''' <summary>
    ''' Each call is one tick. While StevTim is negative the call only raises it, so during
    ''' countdowns the waiting code reads the port itself. Otherwise a positive StevTim is lowered
    ''' and, with the serial port open, arriving data is gathered into a static buffer. On the first
    ''' such call that finds no new bytes, the burst is appended to Rec, so Rec grows only after a
    ''' quiet tick, which is what RSoutin and MBoutin wait for.
    ''' </summary>
    Public Sub Comm_Timer()
        Dim IzNiz As String
        Static IzPrekinitve As String

        If StevTim < 0 Then
            StevTim = StevTim + 1
        Else
            If StevTim > 0 Then StevTim = StevTim - 1
            If Not Komunikacija.MyComm.MSComm.IsOpen Then Exit Sub
            If Komunikacija.MyComm.MSComm.BytesToRead Then
                IzNiz = RsReceiveData()
                ' Once the buffer holds 8000 or more characters, further chunks are still read
                ' from the port but dropped.
                If Len(IzPrekinitve) < 8000 Then IzPrekinitve = IzPrekinitve & IzNiz
            Else
                If IzPrekinitve <> "" Then
                    Rec = Rec & IzPrekinitve
                    If Mid(IzPrekinitve, 2, 1) = "$" Then IzPrekinitve = Mid(IzPrekinitve, 3)
                    If Left(IzPrekinitve, 1) = Chr(0) Then IzPrekinitve = Mid(IzPrekinitve, 2)
                End If
                IzPrekinitve = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Undoes the 0xFF doubling that RSout applies: a pair of 0xFF characters becomes one, and a
    ''' lone 0xFF passes through, so "A", 0xFF, 0xFF, "B" becomes "A", 0xFF, "B". The unstuffed text
    ''' is used only when the configured IP port is within 14000 to 14009; for any other port the
    ''' data is taken unchanged, matching the same port test in RSout.
    ''' </summary>
    Public Sub EthernetDataArrival(ByVal DataString As String)
        Dim Msg As String
        Dim Karakter As String
        Dim Stevec As Int16

        Msg = ""
        For Stevec = 1 To DataString.Length
            Karakter = Mid(DataString, Stevec, 1)
            If Karakter = "ÿ" Then
                If Mid(DataString, Stevec + 1, 1) = "ÿ" Then
                    ' Advancing the loop counter skips the second 0xFF of a pair.
                    Stevec += 1
                End If
            End If
            Msg = Msg & Karakter
        Next Stevec
        If Not (CInt(Komunikacija.MyComms.ComObj("IP").IP_Port) >= 14000 And CInt(Komunikacija.MyComms.ComObj("IP").IP_Port) <= 14009) Then Msg = DataString

        ' Appends rather than replaces, so several arrivals between polls join into one reply for
        ' MBoutdin or SNMBreadT.
        IPrec = IPrec & Msg 'Tudi kumulativno samo IP prek ver.2100
    End Sub
    ''' <summary>
    ''' The register number selects the function code and offset. At 40000 and above it uses
    ''' function 3 with Register minus 40000; from 30000 to 39999, function 4 with Register minus
    ''' 30000; below 30000, function 4 with the number unchanged, so 30001 gives function 4,
    ''' register 1. The reply is expected as address, function, byte count, 2 × NumOfRegs data bytes
    ''' and two check bytes, hence 5 + 2 × NumOfRegs characters, with data from character 4.
    ''' </summary>
    Public Function Modbus_Read(ByVal Register As Integer, ByVal NumOfRegs As Int16) As String
        Dim MBin As String
        Dim FC As String
        Dim Reg2 As Integer
        Dim MBout As String

        FC = Chr(3)
        Reg2 = Register - 40000
        If Register < 40000 Then
            Reg2 = Register - 30000
            FC = Chr(4)
        End If
        If Register < 30000 Then
            Reg2 = Register
            FC = Chr(4)
        End If
        MBin = ChrW(Komunikacija.MyComms.DeviceAddress) & FC & WordHL(Reg2) & WordHL(NumOfRegs)
        MBout = MBoutdin(MBin, 5 + 2 * NumOfRegs, False)
        ' Replies of five characters or fewer, such as an exception frame passed on by MBoutdin,
        ' give an empty result.
        If MBout.Length > 5 Then
            Modbus_Read = Mid(MBout, 4, 2 * NumOfRegs)
        Else
            Modbus_Read = ""
        End If
    End Function
    ''' <summary>
    ''' Vrednost is sent as-is after the register, so it must already hold the two value bytes, high
    ''' byte first. A normal reply is 8 characters long, and its second character must be function
    ''' 6.
    ''' </summary>
    Public Function Modbus_Write(ByVal Register As Int32, _
                                  ByVal Vrednost As String) As Byte
        'Ret = 0 - OK
        '      1 - no write reply
        '      2 - bad write
        Dim Reg2 As Int32
        Dim MBout As String
        Dim MBin As String

        ' Writes take Register as 40000 plus the offset; there is no 30000 mapping here.
        Reg2 = Register - 40000
        MBin = ChrW(Val(Komunikacija.MyComms.DeviceAddress)) & Chr(6) & WordHL(Reg2) & Vrednost
        MBout = MBoutdin(MBin, 8, False)
        ' A 5-character exception reply is not longer than 5, so it yields 1, not 2; the result 2
        ' comes only from a longer reply whose function byte is not 6.
        If MBout.Length > 5 Then
            If Mid(MBout, 2, 1) = Chr(6) Then
                Modbus_Write = 0 'Prvotna ver. se je pritozevala (meritve posiljala, dokler se ni blo upanja).
            Else
                Modbus_Write = 2
            End If
        Else
            Modbus_Write = 1
        End If
    End Function
    ''' <summary>
    ''' Writes with function 16. The register count is half the length of Vrednost, which therefore
    ''' needs two characters per register, and it is followed by the byte count and the data. The
    ''' 8-character reply carries the written count at characters 5 and 6; vrhl reads it and
    ''' compares it with StReg, and the return codes follow the rules of Modbus_Write.
    ''' </summary>
    Public Function Modbus_WriteBlock(ByVal Register As Integer, _
                                  ByVal Vrednost As String) As Byte
        'Ret = 0 - OK
        '      1 - no write
        '      2 - bad write
        Dim Reg2 As Integer
        Dim StReg As Int16
        Dim MBout As String
        Dim MBin As String

        Reg2 = Register - 40000
        StReg = Vrednost.Length / 2
        MBin = ChrW(Komunikacija.MyComms.DeviceAddress) & Chr(16) & WordHL(Reg2) & WordHL(StReg) & ChrW(StReg * 2) & Vrednost
        MBout = MBoutdin(MBin, 8, False)
        If MBout.Length > 5 Then
            If vrhl(MBout, 5) = StReg Then
                Modbus_WriteBlock = 0
            Else
                Modbus_WriteBlock = 2
            End If
        Else
            Modbus_WriteBlock = 1
        End If
    End Function
    ''' <summary>
    ''' Reads a block with the custom "D" request. For MemoryType 1, the partition is sent as Part +
    ''' 1 with 5 mapped to 3 (Part 0 becomes 1, Part 4 becomes 3), and Start goes as a 16-bit word.
    ''' The reply is then 9 + 2 × NumOfRegs characters with data from character 8. Other memory
    ''' types send Start as three bytes and pick one of two request forms by count. A short reply
    ''' gives an empty string.
    ''' </summary>
    Public Function MBdata(ByRef MemoryType As Byte, ByVal Part As Int16, _
                           ByRef Start As Integer, ByRef NumOfRegs As Int16) As String
        Dim MBin1, MBin1L, MBin2L As String
        Dim MB1, MB2 As String

        MBdata = "" 'Null string
        MB2 = ""
        If MemoryType = 1 Then 'SD
            Part = Part + 1
            If Part = 5 Then Part = 3
            MBin1 = ChrW(Komunikacija.MyComms.DeviceAddress) & "D" & ChrW(Part) & WordHL(Start) & WordHL(NumOfRegs)
            MB1 = MBoutdin(MBin1, 9 + 2 * NumOfRegs, False)
            If MB1.Length >= 9 + 2 * NumOfRegs Then
                MBdata = Mid(MB1, 8, 2 * NumOfRegs)
            Else
                ' After a short reply, waits 18 Comm_Timer ticks while draining late serial bytes
                ' into MB2, where they are dropped, then repeats the request once.
                StevTim = -18
                Do While StevTim < 0
                    If Komunikacija.MyComm.MSComm.IsOpen Then If Komunikacija.MyComm.MSComm.BytesToRead Then MB2 = RsReceiveData()
                    Application.DoEvents()
                Loop
                MB1 = MBoutdin(MBin1, 9 + 2 * NumOfRegs, False)
                If MB1.Length >= 9 + 2 * NumOfRegs Then
                    MBdata = Mid(MB1, 8, 2 * NumOfRegs)
                Else
                    MBdata = ""
                End If
            End If
        Else  'DF
            ' Start is split into its third byte and its low word: 70000 gives 70000 \ 65536 = 1
            ' and 70000 And 65535 = 4464, sent as 1, 17, 112.
            MBin1 = ChrW(Komunikacija.MyComms.DeviceAddress) & "D" & ChrW(Part) & ChrW(Start \ 65536) & _
                    WordHL(Start And 65535)
            ' Counts up to 123 fit in one byte, with data from character 8 (123 registers give a
            ' 255-character reply). Larger counts send a 0xFF marker and a two-byte count, which
            ' adds two reply characters and moves the data to character 10.
            If NumOfRegs <= 123 Then 'DF Types I-IV
                MBin1L = MBin1 & ChrW(NumOfRegs)
                MB2 = MBoutdin(MBin1L, 9 + 2 * NumOfRegs, False) 'DF Tip I-IV
                If MB2.Length >= 9 + 2 * NumOfRegs Then MBdata = Mid(MB2, 8, 2 * NumOfRegs)
            Else 'DF Type V
                MBin2L = MBin1 & "ÿ" & WordHL(NumOfRegs)
                MB2 = MBoutdin(MBin2L, 11 + 2 * NumOfRegs, False) 'DF Tip V
                If MB2.Length >= 11 + 2 * NumOfRegs Then MBdata = Mid(MB2, 10, 2 * NumOfRegs)
            End If
        End If
        Return MBdata
    End Function
    ''' <summary>
    ''' Asks with a "D" request for the record position matching DateSeek, which is sent as four
    ''' bytes, high word first. The 14-character reply carries a 24-bit position: character 4 is the
    ''' high byte and characters 5 and 6 the low word, so 1, 0, 16 gives 65536 + 16 = 65552. Makes
    ''' at most three attempts, each of which MBoutdin may repeat itself, and returns -1 if none
    ''' gives a full reply.
    ''' </summary>
    Public Function MBpointer(ByRef Part As Int16, ByRef DateSeek As Int32) As Int32
        '****************** Input data:
        'Part
        'DateSeek
        '****************** Output data:
        '-1 No pointer answer
        'JD Pointer
        '****************** 
        Dim MB As String
        Dim DirectMem As Int32
        Dim Retr As Byte
        Dim MBin As String

        Retr = 0
        MBin = ChrW(Komunikacija.MyComms.DeviceAddress) & "D" & ChrW(Part) & Chr(0) & WordHL(0) & Chr(0)
        MBin = MBin & Chr(1) & WordHL(DateSeek \ 65536) & WordHL(DateSeek And 65535)
Retry:
        MB = MBoutdin(MBin, 14, False)
        If MB.Length >= 14 Then
            DirectMem = vrhl(MB, 5) + AscW(Mid(MB, 4, 1)) * 65536 '!!!
        Else
            Retr += 1
            If Retr < 3 Then GoTo Retry
            DirectMem = -1
        End If
        Return DirectMem
    End Function

    ''' <summary>
    ''' Besides sizing NetSN, the value 256 serves as the byte multiplier in WordHL, CRCtest,
    ''' CRCout, CRCniz, vrhl, SeekPointer_MI7150 and ReadRecT, so changing it changes the frame
    ''' encoding too.
    ''' </summary>
    Public Const NetLimit As Int32 = 256 'Max. internal limit of connected hardwared
    ''' <summary>
    ''' NetStev is raised before each store, so found serial numbers fill this array from index 1
    ''' upward and index 0 is not filled here.
    ''' </summary>
    Public NetSN(NetLimit) As String
    ''' <summary>
    ''' Count of serial numbers found by NetIskanje; it is reset when a fresh search starts and when
    ''' it reaches NetLimit.
    ''' </summary>
    Public NetStev As Int16 'No. of hardware in net

    ''' <summary>
    ''' Transaction counter that TCPout puts into each TCP header. Only TCPtest advances it, so a
    ''' request that gets no checked reply reuses the same value next time.
    ''' </summary>
    Public TcpIndex As Int32 'Protokolno štetje prenešenih okvirov

    '####################### Handling Istrument Serial Number via Modbus:
    Public Function NetIskanje(ByVal Fast As Boolean) As Boolean
        ' Finds one serial number per call by narrowing an 8-character pattern in which "?"
        ' matches anything, fixing positions from 8 down to 1 from the characters TrrSS lists for
        ' each. A candidate that draws any response from SNMBreadT is fixed, and the search moves
        ' one position lower. If no candidate at a position answers, that position and all lower
        ' ones revert to "?" and the position above moves to its next character. Static variables
        ' keep the pattern between calls, so the next call resumes after the last serial number
        ' found; the result is False once position 8 has used all its characters.
        Static KrNeto, PrNiz, TmpNiz, SearchSN As String
        Static KrStev1, ZadnjiPar As Int32
        Static TrrSS(8), TrrPo(5) As String
        Dim KrStev2, KrStev3, KrDolzina, TrrPGIx As Int32
        Dim Ret, Frek, xFrek, koraknazaj As Integer

        '======= SN in Pogostosti:
        TrrSS(8) = "0123456789ABCDEF"
        TrrSS(7) = TrrSS(8) : TrrSS(6) = TrrSS(8) : TrrSS(5) = TrrSS(8)
        TrrSS(4) = "0123456789" 'Trenutno za testiranje !
        TrrSS(3) = "0123456789CST"
        TrrSS(2) = "0123456789CIMTW"
        TrrSS(1) = "0123456789BMTUVWXYZ"
        '======================================================
        Frek = Komunikacija.MyComm.MSComm.BaudRate
        ' xFrek is the extra wait in ticks passed to SNMBreadT. It is 4800 / baud at 2400 baud or
        ' less (2400 gives 2, 1200 gives 4), 10 for IP or USB links set to 115200 baud without
        ' parity, and 1 otherwise.
        If Frek <= 2400 Then
            xFrek = 4800 / Frek  'Repeat  at lower frequncis
        Else
            If (Komunikacija.MyComms.Selected = "IP" Or Komunikacija.MyComms.Selected = "USB") And (Komunikacija.MyComm.MSComm.BaudRate = "115200" And Komunikacija.MyComm.MSComm.Parity = IO.Ports.Parity.None) Then
                xFrek = 10
            Else
                xFrek = 1
            End If
        End If
        '_________________________________________________________

        If NetStev >= NetLimit Then NetStev = 0
        ' When SearchSN is not 8 characters long, as after a finished search, the search starts
        ' afresh. The all-"?" pattern is queried once, and if it gets silence the call returns
        ' False while NetStev is 0.
        If Len(SearchSN) <> 8 Then
            NetStev = 0
            KrNeto = "????????"
            SearchSN = KrNeto
            Ret = SNMBreadT(KrNeto, 30001, 12, xFrek + 4)
            If Ret = 0 Then
                SearchSN = ""
                Return CBool(NetStev)
            End If
            KrStev1 = 8 : ZadnjiPar = 1
        End If
        Do
            KrDolzina = Len(TrrSS(KrStev1))
            '========================= Zapoznitev branja: (Lahko se nastimava svoje vrednosti)
            koraknazaj = xFrek
            '============================================
            ZadnjiPar = 1 + InStr(TrrSS(KrStev1), Mid(KrNeto, KrStev1, 1))
            ' ZadnjiPar is the index after the character now at this position. A "?" is not in the
            ' list, so InStr gives 0 and the scan starts at the first character; after a found
            ' serial number, the scan resumes with the next character.
            If ZadnjiPar <= KrDolzina Then
                KrNeto = Left(KrNeto, KrStev1 - 1) & Mid(TrrSS(KrStev1), ZadnjiPar, 1) & Mid(KrNeto, KrStev1 + 1)
            End If
            ' TrrPo keeps the most recent patterns queried; only TrrPo(1), the pattern before the
            ' current one, is used below.
            For KrStev3 = 1 To 5
                TrrPo(KrStev3) = KrNeto
            Next KrStev3
            For KrStev2 = ZadnjiPar To KrDolzina
                For KrStev3 = 5 To 2 Step -1
                    TrrPo(KrStev3) = TrrPo(KrStev3 - 1)
                Next KrStev3
                TrrPo(1) = KrNeto
                KrNeto = Left(KrNeto, KrStev1 - 1) & Mid(TrrSS(KrStev1), KrStev2, 1) & _
                                Mid(KrNeto, KrStev1 + 1)
                SearchSN = KrNeto
                '================ Zapoznitev branja: Te vrstice se so dodane
                If KrStev2 = KrDolzina Then koraknazaj = xFrek + 3
                Ret = SNMBreadT(KrNeto, 30001, 3, koraknazaj) 'Max. 3 Regs.
                '===================================================
                If Ret Then
                    For KrStev3 = 1 To 1 Step -1
                        If TrrPo(KrStev3) = KrNeto Then Continue For
                        SearchSN = TrrPo(KrStev3)
                        TrrPGIx = SNMBreadT(TrrPo(KrStev3), 30001, 3, xFrek + 2) 'VER. 1.1731
                        If TrrPGIx Then
                            KrNeto = TrrPo(KrStev3)
                            Ret = TrrPGIx
                            Exit For
                        End If
                    Next KrStev3
                    SearchSN = KrNeto
                    If Fast = False Then Exit For
                    ' In fast mode, a clean reply (-1) to a pattern that may still hold "?" leads
                    ' to a 12-register read, and a second one with a longer wait if the first is
                    ' clean. When both are clean, the serial number is taken from the reply
                    ' instead of resolving the remaining positions.
                    If Ret = -1 Then Ret = SNMBreadT(KrNeto, 30001, 12, xFrek + 2)
                    If Ret = -1 Then Ret = SNMBreadT(KrNeto, 30001, 12, xFrek + 4)
                    If Ret = -1 Then
                        '+++++++++++++++++++++++++++++++ NASLOV IP:
                        TmpNiz = Mid(Rec, 4, 24)
                        ' TmpNiz holds the 24 data characters (12 registers) of the last reply
                        ' left in Rec. If the word at characters 9 and 10 is below 4096, the
                        ' serial number is "TMC" plus the word at characters 7 and 8 padded to
                        ' five digits, so 123 gives "TMC00123". Otherwise it is characters 17 to
                        ' 24. The number is kept only if a read addressed to it replies cleanly.
                        If vrhl(TmpNiz, 9) < 4096 Then
                            PrNiz = "TMC" & Format(vrhl(TmpNiz, 7), "0000#")
                        Else
                            PrNiz = Mid(TmpNiz, 17, 8)
                        End If
                        SearchSN = PrNiz
                        If SNMBreadT(PrNiz, 30001, 12, xFrek + 3) = -1 Then
                            NetStev += 1
                            NetSN(NetStev) = PrNiz
                            Return True
                        Else
                            SearchSN = KrNeto
                        End If

                    End If
                    Exit For
                ElseIf BrFlag Then
                    Exit Do
                End If
            Next KrStev2
            ' A match at position 1 completes a serial number, which is stored and returned; a
            ' match at a higher position moves the search one position lower.
            If Ret Then
                If KrStev1 = 1 Then
                    NetStev += 1
                    NetSN(NetStev) = KrNeto
                    Return True
                Else
                    KrStev1 -= 1
                End If
            Else
                ' At position 8, once all its characters have been tried, the search is over.
                If KrStev1 = 8 Then
                    If KrStev2 > KrDolzina Then Exit Do
                Else
                    ' Backing up from position 3 turns positions 1 to 3 into "?" and keeps
                    ' positions 4 to 8, so position 4 then moves on to its next character.
                    KrStev1 += 1
                    KrNeto = Left("????????", KrStev1 - 1) & Mid(KrNeto, KrStev1)
                End If
            End If
        Loop
        SearchSN = ""
        Return False
    End Function
    ''' <summary>
    ''' Reply layout as in Modbus_Read, but everything below 40000 uses function 4 with 30000
    ''' subtracted. The request is addressed by serial number: address 0, the letter "L" and the 8
    ''' characters of SerNo come before the usual fields. A serial number that is not 8 characters
    ''' long, or a reply of 5 characters or fewer, gives an empty string.
    ''' </summary>
    Public Function SNMBread(ByVal SerNo As String, ByVal StartReg As String, ByVal NoOfRegs As Int16) As String
        If SerNo.Length <> 8 Then
            Return ""
        End If

        Dim IzNiz As String
        Dim OkvMB As String
        Dim FC As String
        Dim Reg As Int32

        If StartReg < 40000 Then
            Reg = StartReg - 30000
            FC = Chr(4)
        Else
            Reg = StartReg - 40000
            FC = Chr(3)
        End If
        OkvMB = Chr(0) & "L" & SerNo & FC & WordHL(Reg) & WordHL(NoOfRegs)

        IzNiz = MBoutdin(OkvMB, 5 + 2 * NoOfRegs, False)

        If IzNiz.Length > 5 Then
            Return Mid(IzNiz, 4, 2 * NoOfRegs)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Sends the serial-number-addressed read itself rather than through MBoutdin, makes one
    ''' attempt, and reports what came back. It returns -3 for a serial number not 8 long; -1 for a
    ''' reply of exactly 2 × NoOfRegs + 5 characters with a good CRC; -2 for a 5-character exception
    ''' reply (function byte above 127) with a good CRC. Otherwise it returns the number of
    ''' characters received, so 0 means silence. With BrFlag set, nothing is sent and 0 is returned.
    ''' </summary>
    Private Function SNMBreadT(ByVal SerNo As String, ByVal StartReg As String, ByVal NoOfRegs As Int16, ByVal Delay As Int32) As Int32
        If SerNo.Length <> 8 Then Return -3
        Dim OkvMB As String
        Dim FC As String
        Dim Reg As Int32

        If StartReg < 40000 Then
            Reg = StartReg - 30000
            FC = Chr(4)
        Else
            Reg = StartReg - 40000
            FC = Chr(3)
        End If
        OkvMB = Chr(0) & "L" & SerNo & FC & WordHL(Reg) & WordHL(NoOfRegs)
        Dim okn As Object
        okn = 2 * NoOfRegs + 5
        If BrFlag = 0 Then
            Rec = ""
            Dim ZapoznitevBerMB As Object
            ZapoznitevBerMB = Delay + 2
            'SERIAL:
            '=============== Vnos 
            CRCout(OkvMB)
            '=== Zurjenje:
            StevTim = -ZapoznitevBerMB
            Dim Skupno As String
            Dim zz As Object
            Skupno = ""
            zz = 0
            ' With Delay 4, StevTim starts at -6, and silence ends the loop after 5 ticks, when
            ' Comm_Timer has raised it to -1. Each arrival sets a value above -3 back to -3, so
            ' the loop runs at least two ticks past the last data and does not stop early once the
            ' reply is complete.
            Do
                Application.DoEvents()
                If Komunikacija.MyComms.Selected = "IP" Then
                    If IPrec <> "" Then
                        Skupno = Skupno & IPrec
                        IPrec = ""
                        If StevTim > -3 Then StevTim = -3
                        zz = StevTim
                    End If
                Else
                    If Komunikacija.MyComm.MSComm.BytesToRead Then
                        Skupno = Skupno & RsReceiveData()
                        If StevTim > -3 Then StevTim = -3
                        zz = StevTim
                    End If
                End If
            Loop Until StevTim >= -1
            ' The raw reply stays in Rec, where NetIskanje reads the serial-number registers after
            ' a 12-register read.
            Rec = Rec & Skupno
            If Skupno.Length = okn Then
                If CRCtest(Left(Skupno, okn)) = 0 Then Return -1
            ElseIf Skupno.Length = 5 Then
                If AscW(Mid(Skupno, 2, 1)) > 127 Then
                    If CRCtest(Left(Skupno, 5)) = 0 Then Return -2
                End If
            End If
            Return Skupno.Length
        End If
    End Function

    ''' <summary>
    ''' Writes one register with function 6 to the device with serial number SerNo; Value is
    ''' converted to a number and sent as two bytes. Returns 3 for a serial number not 8 long, 1 for
    ''' a reply under 5 characters, 0 when the second reply character is "L" and 2 otherwise. Unlike
    ''' Modbus_Write, a 5-character reply is judged here, so one whose second character is not "L"
    ''' gives 2.
    ''' </summary>
    Public Function SNMBwrite(ByVal SerNo As String, ByVal StartReg As String, ByVal Value As String)
        If SerNo.Length <> 8 Then
            Return 3
        End If
        Dim IzNiz As String
        Dim OkvMB As String
        Dim FC As String
        Dim Reg As Int16

        Reg = StartReg - 40000
        FC = Chr(6)
        OkvMB = Chr(0) & "L" & SerNo & FC & WordHL(Reg) & WordHL(Value)

        IzNiz = MBoutdin(OkvMB, 8, False)

        If IzNiz.Length >= 5 Then
            If Mid(IzNiz, 2, 1) = "L" Then
                Return 0
            Else
                Return 2
            End If
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Block write with function 16, laid out like Modbus_WriteBlock after the 0, "L", SerNo
    ''' prefix. It checks the register count at reply characters 5 and 6 and returns 0, 1 or 2 as
    ''' Modbus_WriteBlock does, or 3 for a serial number not 8 long.
    ''' </summary>
    Public Function SNMBwriteBlock(ByVal SerNo As String, ByVal StartReg As String, ByVal Value As String)
        If SerNo.Length <> 8 Then
            Return 3
        End If
        Dim IzNiz As String
        Dim OkvMB As String
        Dim FC As String
        Dim Reg, StReg As Int32

        Reg = StartReg - 40000
        StReg = Value.Length / 2
        FC = Chr(16)
        OkvMB = Chr(0) & "L" & SerNo & FC & WordHL(Reg) & WordHL(StReg) & ChrW(StReg * 2) & Value
        IzNiz = MBoutdin(OkvMB, 8, False)
        If IzNiz.Length > 5 Then
            If vrhl(IzNiz, 5) = StReg Then
                Return 0
            Else
                Return 2
            End If
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Single-register write like SNMBwrite, but with its own receive loop and a Delay in ticks.
    ''' Returns 3 for a bad serial-number length. Returns 0 for a reply of 8 or more characters
    ''' whose first 8 pass the CRC and whose second character is "L", and 2 for such a reply with
    ''' another second character or for a 5-character exception reply with a good CRC. Returns 1
    ''' otherwise, including when BrFlag is already set, since 1 is preset.
    ''' </summary>
    Public Function SNMBwrite1(ByVal SerNo As String, ByVal StartReg As String, _
                              ByVal Value As String, ByVal Delay As Int16) As Byte
        Dim OkvMB As String
        Dim FC As String
        Dim Reg As Int32
        Dim bes As Object

        If SerNo.Length <> 8 Then Return 3

        Reg = StartReg - 40000
        FC = Chr(6)
        OkvMB = Chr(0) & "L" & SerNo & FC & WordHL(Reg) & WordHL(Value)
        bes = 8
        Rec = ""
        SNMBwrite1 = 1
        If BrFlag = 0 Then
            CRCout(OkvMB)
            StevTim = -Delay - 2
            '=== Zurjenje:
            Dim Skupno As String
            Dim zz As Object
            Skupno = ""
            zz = 0
            ' The wait starts at Delay + 2 ticks. Each arrival sets StevTim to -2, so the wait
            ' ends two ticks after the latest data, and it stops at once when 8 characters are in.
            Do
                Application.DoEvents()
                If Komunikacija.MyComm.MSComm.BytesToRead Then
                    Skupno = Skupno & RsReceiveData()
                    StevTim = -2
                    zz = StevTim
                End If

            Loop While BrFlag = 0 AndAlso StevTim <> 0 AndAlso Skupno.Length < bes
            ' Leaves StevTim at 0 however the loop ended.
            StevTim = 0
            Rec = Rec & Skupno

            If Skupno.Length >= bes Then
                If CRCtest(Left(Skupno, bes)) Then Skupno = ""
            ElseIf Skupno.Length = 5 Then
                If AscW(Mid(Skupno, 2, 1)) > 127 Then
                    If CRCtest(Left(Skupno, 5)) Then
                        If Skupno.Length < bes Then Skupno = ""
                    End If
                Else
                    If Skupno.Length < bes Then Skupno = ""
                End If
            Else
                If Skupno.Length < bes Then Skupno = ""
            End If
            If Skupno.Length >= 5 Then
                If Mid(Skupno, 2, 1) = "L" Then
                    SNMBwrite1 = 0
                Else
                    SNMBwrite1 = 2
                End If
            Else
                SNMBwrite1 = 1
            End If
        End If
    End Function
    '####################### End Handling Istrument Serial Number via Modbus.

    Public Sub RSoutin(ByRef a As String)
        ' Sends a without a CRC and waits until Comm_Timer has put a reply into Rec, BrFlag turns
        ' nonzero, or StevTim is seen at 1. Comm_Timer only counts positive values down, so that
        ' last case needs StevTim to be positive beforehand; with StevTim at 0 or below and no
        ' reply, only BrFlag ends the wait.
        Rec = ""
        If BrFlag Then Exit Sub
        RSout(a)
        Do While Rec = "" And BrFlag = 0
            Application.DoEvents()
            If StevTim = 1 Then Exit Sub
        Loop
    End Sub
    ''' <summary>
    ''' Sends the key code Tipka with a "K" request and expects 1029 characters back: three before
    ''' and two after 1024 screen bytes, 8 rows of 128. The loops transpose 8×8 bit blocks: each
    ''' output byte collects one bit position from eight neighbouring input bytes, the highest of
    ''' them giving the top bit, with rows and column groups walked backwards. The first output byte
    ''' takes bit 0 of input bytes 1024 down to 1017 (Poz = 1 + 7 × 128 + 120). A short reply gives
    ''' an empty string.
    ''' </summary>
    Public Function MBkeyLCD(ByRef Tipka As Int16) As String
        'Pritisne tipko in prebere sliko zaslona (8 vrstic po 128 bajtov)
        Dim MBin As String
        Dim Bajt, Maska As Int32
        Dim Zaslon As String = ""

        MBin = ChrW(Komunikacija.MyComms.DeviceAddress) & "K" & ChrW(Tipka)
        Dim Vrstica, Bit, Stolpec, Poz, k As Int32
        Dim MBout As String
        MBout = MBoutdin(MBin, 1029, True)
        If MBout.Length >= 1029 Then
            MBout = Mid(MBout, 4, 1024)
            For Vrstica = 7 To 0 Step -1
                For Bit = 0 To 7
                    Maska = 2 ^ Bit
                    For Stolpec = 120 To 0 Step -8
                        Bajt = 0
                        Poz = 1 + Vrstica * 128 + Stolpec
                        For k = 7 To 0 Step -1
                            Bajt = Bajt * 2
                            If (AscW(Mid(MBout, Poz + k, 1)) And Maska) <> 0 Then Bajt = Bajt + 1
                        Next k
                        Zaslon = Zaslon & ChrW(Bajt)
                    Next Stolpec
                Next Bit
            Next Vrstica
            Return Zaslon
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Gives the low 16 bits of i as two characters, high byte first: 4464 gives 17 and 112.
    ''' Negative values come out in two's complement (-1 gives 255, 255), and bits above 16 are
    ''' dropped.
    ''' </summary>
    Private Function WordHL(ByVal i As Integer) As String
        'Vrne dva bajta (H, L) iz vrednosti
        Return ChrW(((i And 65280) \ NetLimit) And 255) & ChrW(i And 255)
    End Function

    ''' <summary>
    ''' Like RSoutin, but the CRC is appended through CRCout before sending; the wait ends under the
    ''' same three conditions.
    ''' </summary>
    Private Sub MBoutin(ByRef a As String)
        Rec = ""
        If BrFlag Then Exit Sub
        CRCout(a)
        Do While Rec = "" And BrFlag = 0
            Application.DoEvents()
            If StevTim = 1 Then Exit Sub
        Loop
    End Sub
    ''' <summary>
    ''' Recomputes the CRC over all but the last two characters and compares it with the received
    ''' value, read low byte first as CRCout writes it. Strings shorter than 2 characters count as
    ''' errors.
    ''' </summary>
    Private Function CRCtest(ByRef Niz As String) As Int16
        'Vrne 0 ce je OK

        Dim RecCRC, CRC, DolzinaNiza As Int32

        DolzinaNiza = Niz.Length
        If DolzinaNiza < 2 Then
            CRCtest = 1 '1 je ERROR
            Exit Function
        End If
        CRC = CRCrac(Left(Niz, DolzinaNiza - 2)) 'DATA : Berem VSE razen zadnjih dveh bitov (CRC)
        RecCRC = AscW(Mid(Niz, DolzinaNiza)) 'CRCtest() Priredi..MSB FIRST
        ' Both branches give the last character times 256; for 193 the second gives (65 × 256) Xor
        ' 32768 = 49408 = 193 × 256.
        If RecCRC < 128 Then RecCRC = RecCRC * NetLimit Else _
            RecCRC = ((RecCRC And 127) * NetLimit) Xor 32768
        RecCRC = RecCRC Or AscW(Mid(Niz, DolzinaNiza - 1, 1)) 'Ostali deli CRC-ja
        'Comparing & CRC Checking:
        If CRC = RecCRC Then CRCtest = 0 Else CRCtest = 1
    End Function

    ''' <summary>
    ''' Modbus CRC-16: starts at 65535, and for each character Xors in its code, then shifts right
    ''' eight times, Xoring in the reflected polynomial 40961 after each shift that drops a 1.
    ''' Character codes are expected in 0–255, one byte per character; an empty string gives 65535.
    ''' </summary>
    Private Function CRCrac(ByRef Niz As String) As Int32
        Dim ZnakNiza, StBitu, j As Int32

        CRCrac = 65535
        For j = 1 To Niz.Length
            ZnakNiza = AscW(Mid(Niz, j, 1))
            CRCrac = CRCrac Xor ZnakNiza
            For StBitu = 1 To 8 'For each bit do..
                If CRCrac And 1 Then
                    'Bit(0) of CRC =1 : Shift, take the XOR of the polynomial:
                    '    1010000000000001  => 40961
                    CRCrac = ((CRCrac And 65534) \ 2) And 32767 Xor 40961
                Else
                    'Bit(0) of CRC =0 : shift of 1 place:
                    CRCrac = CRCrac \ 2
                    ' Masking with 32767 clears bit 15 after the shift. In the other branch, Xor
                    ' binds more loosely than And, so the mask is applied before the polynomial is
                    ' Xored in.
                    CRCrac = CRCrac And 32767
                End If
            Next StBitu
        Next j
    End Function
    ''' <summary>
    ''' Appends the CRC low byte first, then sends. Niz is ByRef, so the caller's string keeps the
    ''' CRC; MBoutdin passes a copy so that repeated attempts do not stack CRCs.
    ''' </summary>
    Private Sub CRCout(ByRef Niz As String)
        Dim CRC As Int32
        CRC = CRCrac(Niz)
        Niz = Niz & ChrW(CRC And 255) & ChrW(((CRC And 65280) \ NetLimit) And 255)
        RSout(Niz)
    End Sub
    '====================================================================
    '                       Pošiljanje Podatkov
    '====================================================================
    Private Sub RSout(ByRef a As String)
        'Provides all the interface with the SERIAL and TCP - IP PORT
        Dim z1 As Int16
        ' On IP links, every 0xFF character is doubled, which EthernetDataArrival undoes, but only
        ' when the configured port is 14000 to 14009; otherwise the bytes go out unchanged. On
        ' serial links, a closed port is first opened with the system default encoding, IRinit
        ' runs when Selected is "IR", and Rec is cleared; then a.Length bytes are written.
        Dim ZBajt As String
        Dim Msg As String
        Dim OutBuffer() As Byte

        Msg = ""
        If Komunikacija.MyComms.Selected = "IP" Then ' ================== IP Port ===========
            'Send only data, and replace single with double ff:
            For z1 = 1 To a.Length
                ZBajt = Mid(a, z1, 1)
                Msg = Msg & ZBajt
                If AscW(ZBajt) = &HFF Then
                    Msg = Msg & ZBajt
                End If
            Next z1
            '=====================================================
            If Not (CInt(Komunikacija.MyComms.ComObj("IP").IP_Port) >= 14000 And CInt(Komunikacija.MyComms.ComObj("IP").IP_Port) <= 14009) Then Msg = a
            'Sending:
            OutBuffer = Funkcije.Unicode2BitArray(Msg) ' Convert data form unicode to bit array:
            xb_Deklaracije.MyEthernetPort.SendData(OutBuffer)
            '===============================================================
        Else
            If Komunikacija.MyComm.MSComm.IsOpen = False Then
                Komunikacija.MyComm.MSComm.Encoding = System.Text.Encoding.GetEncoding(0)
                Komunikacija.MyComm.MSComm.Open() : Application.DoEvents()
                If Komunikacija.MyComms.Selected = "IR" Then IRinit()
                Rec = ""
            End If
            'Sending:
            OutBuffer = Funkcije.Unicode2BitArray(a)
            Komunikacija.MyComm.MSComm.Write(OutBuffer, 0, a.Length)
        End If
    End Sub

    ''' <summary>
    ''' Maps the current baud rate to a code (115200 is 0, 19200 is 3, 9600 is 6, 1200 is 12,
    ''' unlisted rates 6) and pulses RTS and DTR between tick waits. Then, at 9600 baud, 8 data
    ''' bits, no parity and one stop bit, it writes the character with code 80 plus that code (83
    ''' for 19200). After two more waits it restores the saved port settings and the previous
    ''' StevTim. Each wait sets StevTim positive and spins until Comm_Timer brings it to 0.
    ''' </summary>
    Private Sub IRinit()

        Dim i As Int16
        Dim BaudRate As String
        Dim Parity As String
        Dim DataBits As String
        Dim StopBits As String
        Dim MyBaud As Integer

        '-------- Saving the serial port settings --------
        BaudRate = Komunikacija.MyComm.MSComm.BaudRate
        Parity = Komunikacija.MyComm.MSComm.Parity
        DataBits = Komunikacija.MyComm.MSComm.DataBits
        StopBits = Komunikacija.MyComm.MSComm.StopBits

        '-------- Setting of the serial port to 9600 baud
        MyBaud = Val(BaudRate)
        Select Case MyBaud
            Case 115200 : i = 0
            Case 57600 : i = 1
            Case 38400 : i = 2
            Case 19200 : i = 3
            Case 9600 : i = 6
            Case 4800 : i = 8
            Case 2400 : i = 10
            Case 1200 : i = 12
            Case Else : i = 6
        End Select
        Dim TmpStev As Int16
        TmpStev = StevTim
        StevTim = 2
        Komunikacija.MyComm.MSComm.RtsEnable = True
        Do Until StevTim = 0
            Application.DoEvents()
        Loop
        Komunikacija.MyComm.MSComm.DtrEnable = True ' ce je zajeta,ki vrne status.. ?
        Application.DoEvents()
        Komunikacija.MyComm.MSComm.DtrEnable = False
        Application.DoEvents()
        Komunikacija.MyComm.MSComm.RtsEnable = False
        StevTim = 1
        Do Until StevTim = 0
            Application.DoEvents()
        Loop
        Komunikacija.MyComm.MSComm.BaudRate = 9600 : Komunikacija.MyComm.MSComm.Parity = IO.Ports.Parity.None
        Komunikacija.MyComm.MSComm.DataBits = 8 : Komunikacija.MyComm.MSComm.StopBits = IO.Ports.StopBits.One
        If Not Komunikacija.MyComm.MSComm.IsOpen Then Komunikacija.MyComm.MSComm.Open()
        Komunikacija.MyComm.MSComm.Write(ChrW(80 + i))
        StevTim = 2
        Do Until StevTim = 0
            Application.DoEvents()
        Loop
        Komunikacija.MyComm.MSComm.RtsEnable = True
        StevTim = 1
        Do Until StevTim = 0
            Application.DoEvents()
        Loop
        '----------------- Restoring the original serial settings ----------
        Komunikacija.MyComm.MSComm.BaudRate = BaudRate
        Komunikacija.MyComm.MSComm.Parity = Parity
        Komunikacija.MyComm.MSComm.DataBits = DataBits
        Komunikacija.MyComm.MSComm.StopBits = StopBits
        StevTim = TmpStev

    End Sub
    ''' <summary>
    ''' Sends a and waits for a reply of n characters, up to CommPonovitev times. With TCP framing
    ''' (an IP link with protocol key 2), n grows by 4 because the 6-character header replaces the 2
    ''' CRC characters. A good TCP reply is returned without its header and with "XX" in place of
    ''' the CRC, so callers see the serial layout. A serial-style reply is returned whole once its
    ''' first n characters pass the CRC. A 5-character exception reply (9 with a TCP header, then
    ''' cut to 5) is returned too; anything else gives an empty string.
    ''' </summary>
    Private Function MBoutdin(ByRef a As String, ByRef n As Int16, _
                                    Optional ByRef LED As Boolean = False) As String
        Dim Stevec As Int16
        Dim Skupno As String = ""

        Rec = ""
        If BrFlag Then Return ""
        If Komunikacija.MyComms.ComObj("IP").IP_Protocol.Key = 2 And Komunikacija.MyComms.Selected = "IP" Then n = n + 4

        Dim zz As Int16
        Dim DelCrs1 As Int16
        ' The wait in ticks is 10 + n / 50, plus IP_Delay × 20 on IP, plus 200 × n / baud + 10 on
        ' serial links at 2400 baud or less. For n = 9 at 1200 baud: 10 + 1.5 + 10 = 21.5, stored
        ' as 22.
        DelCrs1 = 10 + n / 50
        Select Case Komunikacija.MyComms.Selected
            Case "IP" : DelCrs1 = DelCrs1 + Komunikacija.MyComms.ComObj("IP").IP_Delay * 20
            Case "RS" : If Komunikacija.MyComms.ComObj("RS").Speed.Key <= 2400 Then DelCrs1 = DelCrs1 + 200 * n / Komunikacija.MyComms.ComObj("RS").Speed.Key + 10
        End Select

        For Stevec = 1 To CommPonovitev 'Za pocakvanje med pisanjem in jemanjem (Poskusamo vec krat)
            If Komunikacija.MyComms.ComObj("IP").IP_Protocol.Key = 2 And Komunikacija.MyComms.Selected = "IP" Then
                TCPout(a) 'emb.
            Else
                Dim CrnP As String
                CrnP = a
                CRCout(CrnP)
            End If
            'Pocakamo, da zmanjka zapoznitveno stevilo (nastavljivo)
            StevTim = -DelCrs1
            ' The deadline is fixed from the moment of sending, and arrivals do not extend it; the
            ' loop also stops once n characters are in or BrFlag is set.
            Skupno = ""
            zz = 0
            Do
                Application.DoEvents()
                If Komunikacija.MyComms.Selected = "IP" Then

                    If IPrec <> "" Then
                        Skupno = Skupno & IPrec
                        IPrec = ""
                        zz = StevTim
                    End If
                Else
                    If Komunikacija.MyComm.MSComm.BytesToRead Then
                        Skupno = Skupno & RsReceiveData()
                        zz = StevTim
                    End If
                End If
            Loop While BrFlag = 0 AndAlso StevTim <> 0 AndAlso Skupno.Length < n
            ' Whatever is left in IPrec after the attempt is dropped.
            IPrec = ""
            StevTim = 0
            If Skupno.Length >= n Then
                If Komunikacija.MyComms.ComObj("IP").IP_Protocol.Key = 2 And Komunikacija.MyComms.Selected = "IP" Then 'Default:TCPtest
                    If TCPtest(Left(Skupno, n)) = 0 Then  'Gre za slabo poljubo dolgo sporocilo OK :(
                        ' Reading 2 registers over TCP gives n = 9 + 4 = 13: 6 header characters,
                        ' then unit address, function, byte count and 4 data bytes. Taking from
                        ' character 7 leaves those 7, and "XX" brings the result to 9, the serial
                        ' length.
                        Return Mid(Skupno, 7, n - 6) & "XX" 'Pusti, da kontrolerji ugotovijo napako
                    Else
                        ' A wrong TCP header ends the request at once, with no further attempt.
                        Return ""
                    End If
                Else
                    If CRCtest(Left(Skupno, n)) = 0 Then  'Gre za slabo poljubo dolgo sporocilo OK :(
                        Return Skupno
                    Else
                        ' A CRC failure discards the data and lets the next attempt resend.
                        Skupno = ""
                    End If
                End If
            ElseIf Komunikacija.MyComms.ComObj("IP").IP_Protocol.Key = 2 And Komunikacija.MyComms.Selected = "IP" Then
                ' Here TCPtest gets the whole 9-character reply, since Left cannot take more than
                ' there is, and expects a length field of 3. Taking from character 7 leaves 3
                ' characters, and "XX" gives the 5-character shape of a serial exception reply.
                If Skupno.Length = 9 Then 'Default:TCPtest sending error
                    If AscW(Mid(Skupno, 8, 1)) > 127 Then
                        If TCPtest(Left(Skupno, n)) = 0 Then Return Mid(Skupno, 7) & "XX"
                    End If
                End If
            ElseIf Skupno.Length = 5 Then
                If AscW(Mid(Skupno, 2, 1)) > 127 Then
                    If CRCtest(Left(Skupno, 5)) = 0 Then
                        Return Skupno
                    End If
                End If
            End If
            If BrFlag Then
                Return ""
            End If
        Next Stevec
        If Skupno.Length < n Then Skupno = ""
        Return ""
    End Function

    ''' <summary>
    ''' Reads whatever the port holds right now. ReDim takes an upper bound, so the array has one
    ''' spare element; only the first DBajtN bytes are converted.
    ''' </summary>
    Private Function RsReceiveData() As String
        '-------- Buffer used to read the incoming serial data ---------
        Dim DBajt() As Byte
        Dim DBajtN As Int16
        DBajtN = Komunikacija.MyComm.MSComm.BytesToRead
        ReDim DBajt(DBajtN)
        Komunikacija.MyComm.MSComm.Read(DBajt, 0, DBajtN)
        RsReceiveData = Funkcije.BitArray2Unicode(DBajt, 0, DBajtN)
    End Function
    '=============================================================================
    '## Modbus facilities for 7100: Special stuff included some
    'emb. modbus things that are not in Values Readout Module.
    '=============================================================================

    Friend Function vrhl(ByRef a As String, ByRef i As Int16) As Integer
        'Vrne vrednost int iz dveh bytov niza, ki je ved. big endian (a, b)
        Dim HighO As Int16 'byte
        ' Big-endian word from characters i and i + 1: 1 and 44 give 1 × 256 + 44 = 300.
        HighO = AscW(Mid(a, i, 1))
        Return (HighO * NetLimit + AscW((Mid(a, i + 1, 1))))
    End Function

    ''' <summary>
    ''' Finds the record index whose key from ReadRecT matches Datum. The target key holds the year
    ''' code, BCD month and BCD day in its upper 16 bits and zero in the lower 16, so any same-day
    ''' record with a nonzero low part ranks above it. Record 0 is read first, then the newest
    ''' record n or the lower bound m, and a binary search runs between m and n. An exact match
    ''' returns its index, otherwise the index last probed is returned; a failed read or VsehZapisov
    ''' of 0 gives 0.
    ''' </summary>
    Public Function SeekPointer_MI7150(ByRef Part As Int16, ByRef Datum As Date, ByRef SizeOfRecord As Int16, ByRef VsehZapisov As Int32, ByRef WritePosition As Int32, ByRef Roll As Int16) As Int32
        '*************************** Input data:
        'Part is the partition where is the file
        'Datum is the date we are looking for
        'SizeOfRecord is the file length of the record in byets
        'VsehZapisov is the max. possible number of records in file
        'Roll = 0 if the file is rolling ie. the beginning is not the absolute beginning, rather the first recording in file
        'Roll = 1 if the data new data does not rewrite old data on disk, the first record in file is always from the first day in the instrument life

        '*************************** Output data:
        'If -1 there is no data
        'Else: the record No..

        Dim Datumin As Int32
        Dim n, i, m As Int32
        Dim d, MM, Leto, Eyear As Int16
        Dim DirectDate As Int32
        SeekPointer_MI7150 = 0
        If VsehZapisov = 0 Then Exit Function 'No data in mem..exit

        'DATE: DAY FIRST
        d = DateAndTime.Day(Datum)
        MM = Month(Datum)
        Eyear = Right(Year(Datum), 2)
        ' Turns the decimal day into BCD by adding 6 per ten: 25 becomes 25 + 2 × 6 = 37,
        ' hexadecimal 25. The month is converted the same way.
        d = d + Int(d / 10) * 6
        MM = MM + Int(MM / 10) * 6
        ' Year code: the low two bits of the two-digit year, plus 4 when they are not above those
        ' of the current year, the same rule ReadRecT applies to stored records. Bits 1 against
        ' current bits 2 give 5.
        Leto = Eyear And 3
        If Leto <= (Year(DateString) And 3) Then Leto += 4

        DirectDate = ((((Leto * 64) + MM) * NetLimit) + d) * 65536
Gledanje:
        'LINEARIZACIJA: Vrstni red Intervala
        n = WritePosition 'Long type(4B)
        ' WritePosition 0 is taken as VsehZapisov; with Roll 0 it ends the search and returns 0.
        If n = 0 Then
            n = VsehZapisov
            If Roll = 0 Then GoTo MammaMia2
        End If

        n -= 1 'N-Stevillo sledecega bytea
        If Roll = 0 Then
            m = 0 'In null pointer no roll
        Else
            ' With Roll nonzero, the lower bound m is the start of the 512-byte block after the
            ' one holding record n, counted in records. Record size 32 gives 16 per block, so n =
            ' 40 gives m = (2 + 1) × 16 = 48; a result past the end wraps to 0.
            i = 512 \ SizeOfRecord
            m = (Int(n / i) + 1) * i
            If m >= VsehZapisov Then m = 0
        End If


        SeekPointer_MI7150 = 0
        '1. Preverimo intervale:
        i = ReadRecT(Part, Datumin)
        ' The first key read is record 0, since Datumin starts at 0. If it is below the target,
        ' the newest record n is read: a key not above the target returns n, and a larger one
        ' leads to a search over 0 to n. If record 0 equals the target, 0 is returned. If it is
        ' above, record m is read and returned when not below the target; otherwise the search
        ' goes on with n = 0.
        If i >= 0 Then
            If i < DirectDate Then
                m = Datumin
                i = ReadRecT(Part, n)
                If i < 0 Then GoTo MammaMia2
                If i > DirectDate Then GoTo hhopa
                SeekPointer_MI7150 = n
                GoTo MammaMia2
            ElseIf i = DirectDate Then
                SeekPointer_MI7150 = Datumin
                GoTo MammaMia2
            Else
                n = Datumin
                i = ReadRecT(Part, m)
                If i < 0 Then GoTo MammaMia2
                If i >= DirectDate Then
                    SeekPointer_MI7150 = m
                    GoTo MammaMia2
                End If
            End If
        Else
            GoTo MammaMia2
        End If
hhopa:
        ' Here n is 0 and below m, so the range wraps past the end of the file. The last record is
        ' read: a target below it searches from m to the last index. A target above it sets m = 0,
        ' which ends the loop at once and returns the last index.
        If n < m Then 'More than one record:
loopa:
            Datumin = VsehZapisov - 1
PreglejZadnjega:
            i = ReadRecT(Part, Datumin)
            If i < 0 Then GoTo MammaMia2
            If DirectDate < i Then
                n = Datumin
            ElseIf i = DirectDate Then
                SeekPointer_MI7150 = Datumin
                GoTo MammaMia2
            Else
                m = 0
            End If
        End If
        GoTo Preveri
loop1: 'BINARY SEARCH
        ' Binary search over record keys: a key above the target moves n down to the probe, and a
        ' smaller key moves m up to it. When the probe equals m, it is bumped by one first so the
        ' range always shrinks.
        Datumin = (m + n) \ 2
loopuj1:
        i = ReadRecT(Part, Datumin)
        If i < 0 Then GoTo MammaMia2
        If DirectDate < i Then
            'Record is newer than DirectDate..Repeat the business with smaller interval
            n = Datumin
        ElseIf i = DirectDate Then 'Found
            SeekPointer_MI7150 = Datumin
            GoTo MammaMia2
        Else
            If m = Datumin Then Datumin = Datumin + 1
            m = Datumin
        End If
Preveri:
        If m < n Then GoTo loop1
        SeekPointer_MI7150 = Datumin
MammaMia2:
    End Function

    ''' <summary>
    ''' Reads two registers of record Start through MBdata with memory type 1 and packs them into
    ''' one key. From the third character it takes the year code (top two bits, raised by 4 under
    ''' the same rule as SeekPointer_MI7150) and the day (low six bits); from the fourth, the month
    ''' (low five bits). These fill the upper 16 bits, and the first two characters, each masked to
    ''' six bits, fill the lower 16. Returns -1 if fewer than 4 characters come back. The local Rec
    ''' hides the module-level one here.
    ''' </summary>
    Private Function ReadRecT(ByRef Part As Int16, ByRef Start As Int32) As Int32
        'MODBUS READ:
        Dim Leto, Mesec, Dan As Int16
        Dim Rec As String
        Dim XX As Int16

        Rec = MBdata(1, Part, Start, 2)

        If Rec.Length < 4 Then
            ReadRecT = -1
            Exit Function 'No data
        End If

        '====================== VnoS:

        Dan = AscW(Mid(Rec, 3, 1)) 'RPC.Day
        Leto = (Dan And 192) / 64 'RPC.year
        If Leto <= (Year(DateString) And 3) Then Leto += 4
        Dan = Dan And 63 'RPC.Day And 63
        Mesec = AscW(Mid(Rec, 4, 1)) And 31
        '===================================== 7100 OK :)
        XX = (Leto * 64 + Mesec) * NetLimit + Dan   'RPC.Month & RPC.year ' *NetLimit+ RPC.day
        Dan = AscW(Mid(Rec, 1, 1)) And 63
        Mesec = AscW(Mid(Rec, 2, 1)) And 63
        Return (XX * 65536) + (Mesec * NetLimit) + Dan

    End Function
    ''' <summary>
    ''' Returns Niz with its CRC appended low byte first, without sending it.
    ''' </summary>
    Private Function CRCniz(ByRef Niz As String) As String
        Dim CRC As Int32
        CRC = CRCrac(Niz)
        Return Niz & ChrW(CRC And 255) & ChrW(((CRC And 65280) \ NetLimit) And 255)
    End Function
    ''' <summary>
    ''' Builds, without sending, a function 6 frame for address 0 with the CRC appended; Value must
    ''' hold the two value bytes. This overload takes the register as an Integer, and the public one
    ''' takes a String.
    ''' </summary>
    Private Function P_MBwrite(ByRef Register As Integer, ByRef Value As String) As String
        'WRITE:
        'This procedure writes value at address Start to conroller/DFM
        Dim Reg2 As Int16
        Dim MBout As String

        Reg2 = Register - 40000
        MBout = Chr(0) & Chr(6) & WordHL(Reg2) & Value
        Return CRCniz(MBout)

    End Function
    ''' <summary>
    ''' Builds, without sending, a function 16 frame for address 0 with the CRC appended; the
    ''' register count is half the length of Value.
    ''' </summary>
    Private Function P_MBwriteb(ByRef Register As Integer, ByRef Value As String) As String
        'WRITE Block:

        Dim Reg2 As Integer
        Dim StReg As Int16
        Dim MBout As String

        Reg2 = Register - 40000
        StReg = Value.Length / 2

        MBout = Chr(0) & Chr(16) & WordHL(Reg2) & WordHL(StReg) & ChrW(StReg * 2) & Value

        P_MBwriteb = CRCniz(MBout)
    End Function

#Region " TCP/IP support functions"
    '*************************************************************
    'Function TCPout prepares to send the message of type NIZ
    'to the TCP channel.
    Private Sub TCPout(ByVal Niz As String)

        ' Puts a header in front of Niz: the characters CodeT1 returns for TcpIndex, two zero
        ' characters, and Niz's length as two bytes. No CRC is added, and RSout still doubles 0xFF
        ' characters for ports 14000 to 14009.
        Dim Naslov As String

        Naslov = DecodeSettMeas.CodeT1(TcpIndex) & Chr(0) & Chr(0) & WordHL(Niz.Length) 'MODBUS Header
        RSout(Naslov & Niz)

    End Sub

    ''' <summary>
    ''' Checks that the first 6 characters match the header expected for the current TcpIndex, whose
    ''' length field must equal the whole length minus 6 (13 characters give 7). TcpIndex is
    ''' advanced before the comparison, so it moves on even after a mismatch; past 65000 it restarts
    ''' at 1. Fewer than 7 characters count as an error.
    ''' </summary>
    Private Function TCPtest(ByVal Niz As String) As Int16
        'Returns: 0 - ok 
        '         1 - error

        Dim OkvirS As String
        Dim OkvirE As String
        Dim OkvirDol As Int16

        OkvirDol = Niz.Length
        If OkvirDol < 7 Then Return 1 'Signal OR2-Niz, ki je kratek..?? 7=Header
        OkvirS = DecodeSettMeas.CodeT1(TcpIndex)
        OkvirE = DecodeSettMeas.CodeT1(TcpIndex) & Chr(0) & Chr(0) & WordHL(OkvirDol - 6)
        If TcpIndex > 65000 Then TcpIndex = 0
        TcpIndex = TcpIndex + 1
        If Left(Niz, 6) <> OkvirE Then Return 1 'Vrne 1 če je error, sicer 0

        Return 0
    End Function
    ''' <summary>
    ''' String-register overload of P_MBwrite: the same function 6 frame for address 0 with CRC, not
    ''' sent.
    ''' </summary>
    Public Function P_MBwrite(ByVal StartReg As String, ByVal Value As String) As String
        Dim Reg2 As Int32
        Dim MBout As String

        Reg2 = StartReg - 40000
        MBout = Chr(0) & Chr(6) & WordHL(Reg2) & Value

        Return CRCniz(MBout)

    End Function
    ''' <summary>
    ''' String-register overload of P_MBwriteb: the same function 16 block frame for address 0 with
    ''' CRC, not sent; Value needs two characters per register.
    ''' </summary>
    Public Function P_MBwriteb(ByVal StartReg As String, ByVal Value As String) As String
        Dim Reg2 As Int32
        Dim StReg As Int16
        Dim MBout As String

        Reg2 = StartReg - 40000
        StReg = Value.Length / 2

        MBout = Chr(0) & Chr(16) & WordHL(Reg2) & WordHL(StReg) & ChrW(StReg * 2) & Value

        Return CRCniz(MBout)

    End Function

#End Region

End Module
