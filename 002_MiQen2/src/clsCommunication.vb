Option Strict Off
Option Explicit On

''' <summary>
''' Opens and closes the link, identifies the device, reads and writes registers, and handles
''' password unlocking.
''' </summary>
Public Class clsCommunication
    ''' <summary>
    ''' Controls updated with the link state and the identified device.
    ''' </summary>
    Public Structure sctIndicator
        Dim StatusBar As ToolStripStatusLabel
        Dim ToolBar As ToolStripLabel
        Dim Image As ImageList
    End Structure

    Public Timer As Timer
    Public MSComm As IO.Ports.SerialPort
    Public Indicator As sctIndicator

    Private objSerNo As String

    '----------------------------------------------------------
    ' Za oceno varnostnega nivoja kode pri 
#Disable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    '''<summary>
    ''' Trenutni varnostni nivo razkljucevanja naprave, ki je bila prebrana na terminalu.
    ''' </summary>
    ''' <remarks></remarks>
    Dim DevicePasswordLevel As Byte
#Enable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.


    ''' <summary>
    ''' Always returns True. It only prepares the link; it does not open the serial port.
    ''' </summary>
    Public Function On_Start() As Boolean
        ' Any previous link is stopped and its buffers are cleared before a new one is set up.
        MyComm.Off_Stop()

        Komuniciram = True
        Indicator.StatusBar.Visible = True

        CommPonovitev = 3

        ' An IP link with a non-zero IP_Delay is tried once. Every other link gets 3.
        If MyComms.Selected = "IP" And Val(MyComms.ComObj(MyComms.Selected).IP_Delay) > 0 Then
            CommPonovitev = 1
        End If

        ' A FLAG link keeps the existing timer interval and handshake lines.
        If MyComms.Selected <> "FLAG" Then
            Timer.Interval = 50
            MyComm.MSComm.DtrEnable = True
            MyComm.MSComm.RtsEnable = False
        End If

        Timer.Enabled = True
        If MyComms.Selected = "IP" Then
            MyEthernetPort = New objEthernetPort
            MyEthernetPort.Connect(MyComms.ComObj("IP").IP_Address, MyComms.ComObj("IP").IP_Port)
        Else
            ' The port is closed before PortName and the other settings are changed, because
            ' SerialPort does not allow PortName to be set while open. The port is not reopened
            ' here.
            If MyComm.MSComm.IsOpen Then MyComm.MSComm.Close()

            MyComm.MSComm.PortName = MyComms.ComObj(MyComms.Selected).Port.Key
            MyComm.MSComm.BaudRate = MyComms.ComObj(MyComms.Selected).Speed.Key
            MyComm.MSComm.DataBits = MyComms.ComObj(MyComms.Selected).DataBit.Key
            MyComm.MSComm.StopBits = CInt(MyComms.ComObj(MyComms.Selected).StopBit.Key)
            MyComm.MSComm.Parity = CInt(MyComms.ComObj(MyComms.Selected).Parity.Key)
        End If

        On_Start = True
    End Function
    Public Function On_Start_DownloadNet(ByVal PropertiesRS As objPropertiesRS, Optional ByVal ApplySettings As Boolean = False) As Boolean
        MyComm.Off_Stop()

        Komuniciram = True
        CommPonovitev = 3

        Timer.Interval = 50
        MyComm.MSComm.DtrEnable = True
        MyComm.MSComm.RtsEnable = False

        Timer.Enabled = True
        ' With ApplySettings False, the current port settings are kept. DataBits is always 8 here.
        If ApplySettings Then
            If MyComm.MSComm.IsOpen Then MyComm.MSComm.Close()

            MyComm.MSComm.PortName = PropertiesRS.CommPort
            MyComm.MSComm.BaudRate = PropertiesRS.BitRate
            MyComm.MSComm.DataBits = 8
            MyComm.MSComm.StopBits = CInt(PropertiesRS.StopBit)
            MyComm.MSComm.Parity = MyComms.ParityText2Int(PropertiesRS.Parity)
        End If

        On_Start_DownloadNet = True
    End Function

    Public Sub Off_Stop()
        ' A FLAG link is broken off while the port is still open, before it is closed below.
        If MyComms.Selected = "FLAG" Then
            Flag_Break(MyComm.MSComm, MyComm.MSComm.PortName, MyComm.MSComm.BaudRate)
        End If

        Timer.Enabled = False
        BrFlag = 0
        StevTim = 0

        If MyComm.MSComm.IsOpen Then
            MyComm.MSComm.Close()
        End If

        If MyComms.Selected = "IP" Then
            If Not IsNothing(MyEthernetPort) Then MyEthernetPort.Close()
            MyEthernetPort = Nothing
        End If
        Rec = ""
        Buffer = ""

        ' Lets pending timer and UI events run before Komuniciram is cleared.
        Application.DoEvents()

        Indicator.StatusBar.Visible = False
        Komuniciram = False
    End Sub


#Disable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    '''<summary>
    ''' Funkcja prebere podatke o napravi.
    ''' </summary>
    ''' <param name="DeviceAddress">Naslov naprave</param>
    ''' <returns>Funkcija vrne tip naprave. V primeru napake funkcija vrne "Err_"</returns>
    ''' <remarks>Funkcja prebere podatke o napravi. Preveri pravilnost porta in napravo (tip, proizvajalec). Po opravljeni funkciji funkcija vrne tip naprave. V praemru napake funkcija vrne napaka:
    ''' Err_Port
    ''' Err_Addr
    ''' Err_Comm
    ''' Err_NoRes
    ''' Err_Unknown
    ''' </remarks>
#Enable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    Public Function ReadType(ByVal DeviceAddress As String, ByRef SoftVer_Str As String) As String
        Dim Rec As String = ""
        Dim Err_Str As String = ""
        Dim SerNo As String = ""
        Dim SoftVer As String = ""
        Dim PWD_Level As Byte = 0

        ' Any runtime error below becomes "Err_Comm" and resumes at Err_Com, so the indicator and
        ' labels are still updated.
        On Error GoTo Err_Handler
        ' Modbus addresses 1..247 are checked only on links that use them. FLAG and LPR skip the
        ' check.
        If MyComms.Selected <> "FLAG" And MyComms.Selected <> "LPR" Then
            If Not Preveri_Min_Max(DeviceAddress, 1, 247, 0, "") Then
                Err_Str = "Err_Addr"
            End If
        End If

        If MyComms.Selected <> "IP" Then
            ' If both checks fail, Err_Port overwrites Err_Addr.
            If Not PortExist(MyComm.MSComm.PortName, False) Then
                Err_Str = "Err_Port"
            End If
        End If

        If Err_Str = "" Then
            ' Stored only when the address and port checks passed, before the device is queried.
            MyComms.DeviceAddress = DeviceAddress
            Select Case MyComms.Selected
                Case "FLAG"

                    Rec = Flag_Sign(MyComm.MSComm, MyComm.MSComm.PortName, Timer, MyComm.MSComm.BaudRate)

                    If Trim(Rec) = "" Then
                        Err_Str = "Err_NoRes"

                    Else

                        Err_Str = DecodeDeviceInfo_Flag(Rec, SerNo, SoftVer, PWD_Level)
                    End If
                Case "LPR"
                Case Else
                    ' Busy-waits, pumping UI events, until more than 5 s have passed since the
                    ' last password write. Password code sets LastPasswordTime one minute back
                    ' after a successful unlock, so that case does not wait.
                    Do While DateDiff("s", LastPasswordTime, Now) <= 5 'cakaj pet sekund. Instrument je vmesni cas prekinil komunikacijo. Druge inštrumente ne abdatiramo.
                        Application.DoEvents()
                    Loop
                    Rec = Modbus_Read(30001, 13)

                    If Trim(Rec) = "" Then
                        Err_Str = "Err_NoRes"

                    Else
                        Err_Str = DecodeDeviceInfo(Rec, SerNo, SoftVer, True)

                        If Not MySMA.Devices.ContainsKey(Err_Str) Then
                            Err_Str = "Err_Unkn"
                        Else
                            ' Devices of a gama with Info_Mode 3 are identified again from a
                            ' 13-register block at 39001. The type, serial number and version from
                            ' that block replace the first ones.
                            If MySMA.DevGamas(MySMA.Devices(Err_Str).Gama).Info_Mode = 3 Then
                                Rec = Modbus_Read(39001, 13)
                                Err_Str = DecodeDeviceInfo(Rec, SerNo, SoftVer, True)
                            End If

                            ' Only gamas with SuperCap get the clock check, which uses register
                            ' 30044.
                            If MySMA.DevGamas(MySMA.Devices(Err_Str).Gama).SuperCap Then
                                MySMA.Devices(Err_Str).CheckClockStatus(DecodeT1(Modbus_Read(30044, 1)), SerNo)
                            End If
                        End If

                    End If
            End Select

            ' The return value is either a key of MySMA.Devices or a string starting "Err_".
            ' SoftVer_Str is left unchanged on error.
            If Not Err_Str Like "Err_*" Then
                SoftVer_Str = SoftVer
            End If

        End If

Err_Com:
        ' The Err_ string is used as part of the resource key and as the image key, so every error
        ' code needs both entries.
        If Err_Str Like "Err_*" Then
            Beep(800, 15)
            Indicator.ToolBar.Text = ResLang.GetString("Res99_00_" & Err_Str)
            Indicator.ToolBar.Image = Indicator.Image.Images(Err_Str)
            Indicator.ToolBar.AutoToolTip = True
            Indicator.ToolBar.ToolTipText = ResLang.GetString("Res99_00_" & Err_Str & "_1")

            'Izpis serijske stevilke
            frmNaprave.lblAddress.Text = ResLang.GetString("Res13_frmDevices_02")
            frmNaprave.lblType.Text = ResLang.GetString("Res13_frmDevices_03")
            frmNaprave.lblSerNo.Text = ResLang.GetString("Res13_frmDevices_04")
            frmNaprave.lblSW.Text = ResLang.GetString("Res13_frmDevices_05")

            frmNaprave.cmdFavouritesAdd.Enabled = False
            If MyMeasurements.Recording Then frmRecorder.StopRecording(ResLang.GetString("Res23_StatusStopped"))
        Else

            Indicator.ToolBar.Text = MySMA.Devices(Err_Str).TypeOM
            Indicator.ToolBar.Image = Indicator.Image.Images(MySMA.Devices(Err_Str).Image)
            Indicator.ToolBar.ToolTipText = ""
            Indicator.ToolBar.AutoToolTip = False

            'Izpis serijske stevilke
            frmNaprave.lblAddress.Text = ResLang.GetString("Res13_frmDevices_02") & " " & DeviceAddress
            frmNaprave.cmdFavouritesAdd.Enabled = True

            If MyApp.OMcustom.MyDevices Then
                frmNaprave.lblType.Text = ResLang.GetString("Res13_frmDevices_03") & " " & Err_Str & ", " & ResLang.GetString("Res13_frmDevices_SoftVer") & ": " & SoftVer
            Else
                frmNaprave.lblType.Text = ResLang.GetString("Res13_frmDevices_03") & " " & Err_Str
            End If
            frmNaprave.lblSerNo.Text = ResLang.GetString("Res13_frmDevices_04") & " " & SerNo
            frmNaprave.lblSW.Text = ResLang.GetString("Res13_frmDevices_05") & " " & SoftVer
        End If

        ' Also set on error, when SerNo is empty.
        objSerNo = SerNo
        ReadType = Err_Str
        Exit Function

Err_Handler:
        Err_Str = "Err_Comm"
        Resume Err_Com
    End Function

    ''' <summary>
    ''' FLAG and LPR links have no register reads and return "", which callers take as no reply.
    ''' </summary>
    Public Function ReadReg(ByVal Start As Integer) As String
        Select Case MyComms.Selected
            Case "FLAG"
                Return ("")
            Case "LPR"
                Return ("")
            Case Else
                Return (Modbus_Read(Start, 1))
        End Select
    End Function
    Public Function ReadBlock(ByVal Start As Integer, ByVal NoOfReg As Byte) As String
        Select Case MyComms.Selected
            Case "FLAG"
                Return ("")
            Case "LPR"
                Return ("")
            Case Else
                Return (Modbus_Read(Start, NoOfReg))
        End Select
    End Function
    ''' <summary>
    ''' Reads the register range for Key in chunks of the size given by GetLenght. The replies are
    ''' joined in register order.
    ''' </summary>
    Public Function ReadBlock(ByVal ReadNiz As objReadNiz, ByVal Key As String) As String
        Select Case MyComms.Selected
            Case "FLAG"
                Return ("")
            Case "LPR"
                Return ("")
            Case Else
        End Select

        Dim Odg As String = ""
        Dim Result As String = ""

        Dim Min As Integer = ReadNiz.Items(Key).Min
        Dim Max As Integer = Min + ReadNiz.Items(Key).Len - 1
        Dim BlockLen As Short
        Dim Zadnji As Boolean

        Dim Cnt As Byte = 0
        Do
            BlockLen = ReadNiz.GetLenght(Key, Min)
            ' This is the final chunk, trimmed so nothing past Max is read. Example: Min=100,
            ' Len=10 gives Max=109. With chunks of 4 the reads are 100-103, 104-107 and then
            ' 108-109 (BlockLen=2).
            If Min + BlockLen > Max Then
                BlockLen = Max - Min + 1
                Zadnji = True
            End If

            Odg = Modbus_Read(Min, BlockLen)

            ' Each register comes back as two characters, so a complete reply is BlockLen * 2
            ' long. One short or empty chunk makes the whole result "", which callers treat as no
            ' reply.
            If Odg.Length <> BlockLen * 2 Then
                Return ""
            End If

            Result = Result & Odg
            Min = Min + BlockLen
            If Zadnji Then Exit Do

            Cnt = Cnt + 1
        Loop While Cnt <= Byte.MaxValue

        Return Result
    End Function


    Public Function WriteReg(ByVal Register As String, ByVal Value As String) As Byte
        Select Case MyComms.Selected
            Case "FLAG"
                Return (1)
            Case "LPR"
                Return (1)
            Case Else
                Return (Modbus_Write(Register, Value))
        End Select
    End Function
    Public Function WriteBlock(ByVal Register As String, ByVal Value As String) As Byte
        Select Case MyComms.Selected
            Case "FLAG"
                Return (1)
            Case "LPR"
                Return (1)
            Case Else
                Return (Modbus_WriteBlock(Register, Value))
        End Select
    End Function

    ''' <summary>
    ''' Funkcia prebere nivoj varnosti. Če je nivo varnosti na p3 vrne 0. Nivoji varnosti P1, P3, P4 in P5 vrnejo samo 0 in se na napravi ne odda nobena koda. Na P0 in P2 se z inicializacijo gesla vedno nastavi nivo varnosti 2. Tudi, če je trenutni nivo 1 se vrne nivo 2. Ob funkciji GetPasswordLevel imamo samo podatek, da je nivo varnosti 2 ali 1, kar pa še ne pomeni, da na napravi trenutni nivo varnosti dejansko 1.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPasswordLevel(ByVal TypeGama As objGama) As Byte
        Select Case TypeGama.Pass_Type
            Case 1, 2
                Do While DateDiff("s", LastPasswordTime, Now) <= 5 'cakaj pet sekund. Instrument je vmesni cas prekinil komunikacijo. Druge inštrumente ne abdatiramo.
                    Application.DoEvents()
                Loop

                ' Pri DK5003 smo odkrili, da moramo vsakič, ko prebiramo varnostni nivo, vpisati še enkrat geslo, v kolikor obstaja možnost, da je geslo že vpisal inštrument, ki je napravil delen izklop odjema.
                Dim Odgovor As Short = WriteBlock(TypeGama.Pass_Write, "AAAA")
                ' Restarts the 5-second wait for every later password write and type read.
                LastPasswordTime = Now

                If Odgovor = 2 Then
                    DevicePasswordLevel = 0
                    Return 0
                End If


                ' The level is read as a single register through the chunked reader.
                Dim ReadNiz As New objReadNiz(False)
                ReadNiz.MaxRegRead = TypeGama.MaxRegRead
                ReadNiz.AddRegister(TypeGama.Pass_Read, 1, 1)
                Dim RecBlock As String = ReadBlock(ReadNiz, 1)

                ' An empty reply is raised as an error, not returned as a level.
                If RecBlock = "" Then Err.Raise(1, "GetPasswordLevel", "Empty array")

                DevicePasswordLevel = DecodeT1(Mid(RecBlock, 1, 2))

                ' Any level above 2 is reported as 2. At that level LastPasswordTime is moved one
                ' minute back so the next password or type read does not wait.
                If DevicePasswordLevel >= 2 Then

                    DevicePasswordLevel = 2
                    LastPasswordTime = DateAdd(DateInterval.Minute, -1, Now)
                End If

                Return DevicePasswordLevel

            ' Flag devices have no password levels.
            Case 5      'Flag
                Return (0)
        End Select
    End Function

    ''' <summary>
    ''' Same steps as GetPasswordLevel, but the device is addressed by serial number through SNMB
    ''' calls, and the level is not stored in the field.
    ''' </summary>
    Public Function GetPasswordLevelExplorer(ByVal SerNo As String, ByVal TypeGama As objGama) As Byte
        Do While DateDiff("s", LastPasswordTime, Now) <= 5 'cakaj pet sekund. Instrument je vmesni cas prekinil komunikacijo. Druge inštrumente ne abdatiramo.
            Application.DoEvents()
        Loop

        Dim Res As Short = SNMBwriteBlock(SerNo, TypeGama.Pass_Write, "AAAA")
        LastPasswordTime = Now

        If Res = 2 Then Return 0

        Dim RecBlock As String = SNMBread(SerNo, TypeGama.Pass_Read, 1)
        If RecBlock = "" Then Err.Raise(1, "GetPasswordLevel", "Empty array")

        Dim PassModeSt As Integer = DecodeT1(Mid(RecBlock, 1, 2))
        If PassModeSt >= 2 Then
            PassModeSt = 2
            LastPasswordTime = DateAdd(DateInterval.Minute, -1, Now)
        End If

        Return PassModeSt
    End Function
    ''' <summary>
    ''' Funkcija opravi odkleniovanje. Pri tem dela tako, če je trenutno stanje na napravi skladno z zahtevanim nivojem relejev, potem funkcija vrne True in odklep je opravljen. V kolikor je trenutno geslo napačno vrne False. V primeru, da je geslo napačno vrne Err.
    ''' </summary>
    ''' <param name="PwdLevel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
#Disable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    ''' <param name="PwdLevel">Parameter PwdLevel sporoča funkciji nivo relejev</param>
#Enable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    Public Function PasswordUnlock(ByVal TypeGama As objGama, ByVal PwdLevel As Byte) As Boolean
        Select Case TypeGama.Pass_Type
            Case 1, 2
                Do While DateDiff("s", LastPasswordTime, Now) <= 5 'cakaj pet sekund. Instrument je vmesni cas prekinil komunikacijo. Druge inštrumente ne abdatiramo.
                    Application.DoEvents()
                Loop

                Dim Res As Short = WriteBlock(TypeGama.Pass_Write, Password)
                LastPasswordTime = Now
                'enako kom.protokol
                If Res = 1 Then Err.Raise(1, "PasswordUnlock", "Res=1")
                If Res = 2 Then Return False

                Dim ReadNiz As New objReadNiz(False)
                ReadNiz.MaxRegRead = TypeGama.MaxRegRead
                ReadNiz.AddRegister(TypeGama.Pass_Read, 1, 1)
                Dim RecBlock As String = ReadBlock(ReadNiz, 1)

                If RecBlock = "" Then Err.Raise(1, "PasswordUnlock", "Empty array ")

                ' Also stored in the field, so SaveCommandRegister can test the level that was
                ' read.
                DevicePasswordLevel = DecodeT1(Mid(RecBlock, 1, 2))
                'Ugotovljeno, da stanje na MD1 lahko odskoci iz nivoja 2 na nivo 3. V tem primeru stanje na ekranu je bilo 3, ceprav je pritisk na tolerancas je spremenil stanje na 2.

                If DevicePasswordLevel > 2 Then DevicePasswordLevel = 2
                ' Unlock succeeds when the device is at level 2 or when the requested PwdLevel is
                ' within the current level. On success the 5-second wait is cleared.
                If DevicePasswordLevel = 2 Or PwdLevel <= DevicePasswordLevel Then
                    LastPasswordTime = DateAdd(DateInterval.Minute, -1, Now)
                    Return True
                Else
                    Return False
                End If

            ' Flag devices need no unlock.
            Case 5 'Flag
                Return (True)
        End Select
    End Function

    ''' <summary>
    ''' Same rules as PasswordUnlock, addressed by serial number. The level is not stored in the
    ''' field.
    ''' </summary>
    Public Function PasswordUnlockExplorer(ByVal SerNo As String, ByVal TypeGama As objGama, ByVal PwdLevel As Byte) As Boolean
        Do While DateDiff("s", LastPasswordTime, Now) <= 5 'cakaj pet sekund. Instrument je vmesni cas prekinil komunikacijo. Druge inštrumente ne abdatiramo.
            Application.DoEvents()
        Loop


        Dim Res As Short = SNMBwriteBlock(SerNo, TypeGama.Pass_Write, Password)
        LastPasswordTime = Now

        If Res = 1 Then Err.Raise(1, "PasswordUnlock", "Res=1")
        If Res = 2 Then Return False

        Dim RecBlock As String = SNMBread(SerNo, TypeGama.Pass_Read, 1)
        If RecBlock = "" Then Err.Raise(1, "PasswordUnlock", "Empty array ")

        Dim PassModeSt As Integer = DecodeT1(Mid(RecBlock, 1, 2))
        If PassModeSt > 2 Then PassModeSt = 2

        If PassModeSt = 2 Or PwdLevel <= PassModeSt Then
            LastPasswordTime = DateAdd(DateInterval.Minute, -1, Now)
            Return True
        End If

        Return False
    End Function

    Public Function GetActiveComPort(ByVal TypeGama As objGama) As String
        ' A gama with Active_Port 0 has no active-port register and is taken as COM1.
        If TypeGama.Active_Port = 0 Then Return ("COM1")

        Return ("COM" & DecodeT1(ReadReg(TypeGama.Active_Port)))
    End Function

#Disable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    ''' <summary>
    ''' Funkcja shrani parameter v flash pomnilnik.
    ''' <br>Gl. Codes</br>
    ''' </summary>
    ''' <param name="Value">Vrednost</param>
    ''' <remarks>Funkcja shrani parameter v flash pomnilnik. V primeru 5 cifrne odgovori naprave preko USB ali RS232 funkcja okno Popup zapre. V primeru 4 cifrnega odgovora okna ne zapre in uporabniku napiše odgovor naprave.</remarks>
#Enable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    Public Sub SaveCommandRegister(ByVal TypeOM As String, ByVal Value As Byte)

        ' Devices with SaveCommandReg 0 have no save command.
        If MySMA.Devices(TypeOM).SaveCommandReg = 0 Then Exit Sub

        Dim ErrorCode As Byte = WriteReg(MySMA.Devices(TypeOM).SaveCommandReg, CodeT1(Value))

        ' A save with Value 1 at password level 1 that returns a non-zero code is not reported to
        ' the progress window. Every other result is reported, with Value padded to four digits,
        ' e.g. 1 -> "0001".
        If Value = 1 And DevicePasswordLevel = 1 And ErrorCode <> 0 Then Exit Sub
        frmStatusDownload.BarIncrement(1, ErrorCode, MySMA.Devices(TypeOM).SaveCommandReg, Format(Value, "0000"), False, 0)

    End Sub

    Public ReadOnly Property SerNo() As String
        Get
            Return (objSerNo)
        End Get

    End Property

    Public ReadOnly Property IsUSB() As Boolean
        Get
            Dim DescDevice As String = "Measuring Device"
            Dim DescChip As String = "STMicroelectronics"

            ' Only RS and USB selections are checked. The port must match the open port name and
            ' its WMI description must contain one of the two strings.
            If MyComms.Selected = "RS" Or MyComms.Selected = "USB" Then
                Dim Ports As Object
                Dim WMI As Object = GetObject("winmgmts:")
                Ports = WMI.ExecQuery("Select * from Win32_SerialPort")
                For Each Port As Object In Ports
                    ' Or is applied to the two InStr positions, so the result is non-zero if
                    ' either string is found.
                    If (InStr(Port.Description, DescDevice) Or InStr(Port.Description, DescChip)) <> 0 AndAlso MyComm.MSComm.PortName = Port.DeviceID Then
                        Return True
                    End If
                Next
            End If

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Funkcja dekodira podatke o napravi s pomocjo stevilke Modbus registra, na katermo so shranjeni podatki. Potrebno je pozeteje izdelati in spraviti smeri registrov pod property proizvajalca ali mogoce lepše v serial.
    ''' </summary>
    ''' <param name="Niz"></param>
    ''' <param name="SerNo">Serijska stevilka naprave</param>
    ''' <param name="SoftVer">Verzija software-a</param>
    ''' <returns>Funkcja vrne dekodirane podatke o napravi</returns>
    ''' <remarks></remarks>
#Disable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    ''' <param name="NotifyUpgrade">V kolikor je preverjanje pravilne verzije SW pri prebiranju tipa VT potlačeno je na False</param>
#Enable Warning BC42301 ' XML komentarji, vneseni v program, niso veljavna XML besedila. Napaka pri nalaganju XML datoteke-referenc: '' je neujemanje v okviru prostora imen, ki ga pričakuje '31bf3856ad364e35'.
    Public Function DecodeDeviceInfo(ByVal Niz As String, ByRef SerNo As String, ByRef SoftVer As String, Optional ByVal NotifyUpgrade As Boolean = False) As String
        Dim TypeOM As String = ""
        Dim KrmiSpace As String = ""
        Dim Reg As objRegister = New objRegister

        ' A reply that contains a space needs a space after the type key.
        If InStr(Niz, " ") <> 0 Then KrmiSpace = " "

        For Each OM As KeyValuePair(Of String, objDevice) In MySMA.Devices
            ' The key must start the reply. When the reply contains a space, the key must also be
            ' followed by a space, so a shorter key that is only a prefix of the type does not
            ' match. If several keys match, the last one in dictionary order wins.
            If InStr(1, UCase(Niz), UCase(OM.Key) & KrmiSpace) = 1 Then
                TypeOM = OM.Key
            End If
        Next


        If TypeOM <> "" Then
            'Dekodiram SerNo
            SerNo = Mid(Niz, 2 * (MySMA.DevGamas(MySMA.Devices(TypeOM).Gama).SerN_Reg - 30001) + 1, 2 * MySMA.DevGamas(MySMA.Devices(TypeOM).Gama).SerN_Len)

            'Dekodiram SoftVer
            SoftVer = Decode_SoftVer(Reg.DecodeRegValue(Mid(Niz, 2 * (MySMA.DevGamas(MySMA.Devices(TypeOM).Gama).VerS_Reg - 30001) + 1, 2 * MySMA.DevGamas(MySMA.Devices(TypeOM).Gama).VerS_Len), "Int"))

            ' The upgrade check is skipped when NotifyUpgrade is False.
            If NotifyUpgrade Then MySMA.Devices(TypeOM).CheckUpgradeOnRefresh(SoftVer)

        End If

        Return (TypeOM)
    End Function

    ''' <summary>
    ''' Funkcja dekodira podatke o napravi. Funkcija pozicionira začetek na Office klice ids. Funkcija je narejena samo za OM.
    ''' </summary>
    ''' <param name="Niz">Niz prejetih besed</param>
    ''' <param name="SerNo">Serijska stevilka naprave</param>
    ''' <param name="SoftVer">Verzija SW</param>
    ''' <param name="PWD_Level">Varnostni nivo</param>
    ''' <returns>Tekst z voltmetrsko oznako izbrane naprave</returns>
    ''' <remarks></remarks>
    Private Function DecodeDeviceInfo_Flag(ByVal Niz As String, _
                                           ByRef SerNo As String, _
                                           ByRef SoftVer As String, _
                                           ByRef PWD_Level As Byte) As String
        Dim TypeOM As String = ""
        Dim Reg As String
        Dim Odg As String

        For Each OM As KeyValuePair(Of String, objDevice) In MySMA.Devices
            ' On a flag link the whole reply must equal the key, ignoring case.
            If UCase(Niz) = UCase(OM.Key) Then
                TypeOM = OM.Key
            End If
        Next

        If TypeOM <> "" Then
            Reg = "00000700" & "02" & "02" & "00000" & "4"
            Odg = Flag_Macro(MyComm.MSComm, MyComm.MSComm.PortName, Timer, "10" & Reg, MyComm.MSComm.BaudRate)
            ' Serial number and software version are both set to the same macro reply.
            SerNo = Odg
            SoftVer = Odg
        End If

        Return (TypeOM)
    End Function
End Class
