''' <summary>
''' Opens a serial port at 7 data bits, even parity and one stop bit, sends framed requests, and
''' waits for replies in the shared Buffer field, giving up when the shared TimerExpired flag turns
''' true. Each request frame starts with SOH, carries a command such as R1, W1, P1 or E2, ends with
''' ETX, and has a one-character XOR check appended by BCC. Nothing here appends to Buffer or sets
''' TimerExpired, so each wait loop depends on other code changing them while Application.DoEvents
''' runs. Flag_Sign does a 300-baud sign-on and switches the port to the requested rate; every other
''' function closes and reopens the port at the rate it is given.
''' </summary>
Module xb_CommFlag
    ''' <summary>
    ''' Shared receive text: each wait loop clears it, waits until it matches an end condition, then
    ''' parses it in place.
    ''' </summary>
    Public Buffer As String
    Public Const SIGNON As String = "/?!" & vbCrLf
    Public Const SIGNONACK As String = "051" & vbCrLf
    Public Const TIMERVAL As Short = 10000
    Public Const NAK_RETRIES As Short = 3
    Public Const ERR_DEFAULT As Short = -1
    Public Const ERR_OK As Short = 1
    Public Const ERR_TIMEOUT As Short = -2
    ''' <summary>
    ''' Cleared before every wait loop; any loop that sees it true closes the port and returns its
    ''' failure value.
    ''' </summary>
    Public TimerExpired As Boolean

    ''' <summary>
    ''' Blocks the calling thread, unlike the DoEvents wait loops, so no received data is handled
    ''' during the pause.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Returns the identification text, or "" if either wait times out. The order is fixed: sign on
    ''' at 300 baud, read the CR LF-terminated identification line, send the acknowledgement
    ''' carrying the baud code, reopen at the new rate, then wait for a data block that ends with
    ''' ETX and its check character. On success the port stays open and that data block stays in
    ''' Buffer.
    ''' </summary>
    Public Function Flag_Sign(ByRef myComPort As System.IO.Ports.SerialPort, ByVal myPortName As String, ByRef myTimer As Timer, ByVal BaudRate As String) As String
        Dim MyStringID As String
        If myComPort.IsOpen Then myComPort.Close()
        myComPort.PortName = myPortName
        ' The sign-on always uses 300 baud, whatever rate is passed in.
        myComPort.BaudRate = 300
        myComPort.DataBits = 7
        myComPort.StopBits = System.IO.Ports.StopBits.One
        myComPort.Parity = System.IO.Ports.Parity.Even
        myComPort.RtsEnable = True
        myComPort.DtrEnable = True
        myComPort.Open()
        myComPort.Write(SIGNON)

        myTimer.Enabled = False
        ' Both waits in this function allow 2000 ms, shorter than the TIMERVAL used by the other
        ' requests.
        myTimer.Interval = 2000
        TimerExpired = False
        Buffer = ""
        myTimer.Enabled = True
        Do
            Application.DoEvents()
            If TimerExpired Then
                If myComPort.IsOpen Then myComPort.Close()
                Return ""
            End If
            myTimer.Enabled = True
        Loop Until Microsoft.VisualBasic.Right(Buffer, 2) = vbCrLf
        ' Estrazione dell'identificativo dal buffer
        MyStringID = Microsoft.VisualBasic.Mid(Buffer, 6, Buffer.Length - 2 - 5)
        ' The identification skips the first five characters and the trailing CR LF: for
        ' "/ABC5XYZ" & vbCrLf, which is 10 characters, Mid(Buffer, 6, 10 - 2 - 5) gives "XYZ".
        Buffer = ""

        Dim BaudRate_To_Write As String
        ' "9600" gives "5". A rate not in the table also gives "5".
        BaudRate_To_Write = ConvertFromBaud(BaudRate)

        Dim AckToWrite As String = ACK & "0" & BaudRate_To_Write & "1" & vbCrLf
        myComPort.Write(AckToWrite)
        ' Gives the acknowledgement time to leave at 300 baud before the port closes and reopens
        ' at the new rate: ten bits per character (start, 7 data, parity, stop) plus 100 ms.
        Sleep(AckToWrite.Length * 10 * 1000 \ myComPort.BaudRate + 100)
        ' With a six-character acknowledgement the pause is 6 * 10 * 1000 \ 300 + 100 = 300 ms.
        ' BaudRate still reads 300 here, because the new rate is set only after Close.
        myComPort.Close()
        ' CInt throws if BaudRate is not numeric. The other functions convert their rate text the
        ' same way.
        myComPort.BaudRate = CInt(BaudRate)
        myComPort.DataBits = 7
        myComPort.StopBits = System.IO.Ports.StopBits.One
        myComPort.Parity = System.IO.Ports.Parity.Even
        myComPort.RtsEnable = True
        myComPort.DtrEnable = True
        myComPort.Open()

        ' Ricezione buffer, aspetta ETX, esce con timeout

        myTimer.Enabled = False
        myTimer.Interval = 2000
        TimerExpired = False
        Buffer = ""
        myTimer.Enabled = True
        Do
            Application.DoEvents()
            If TimerExpired Then
                If myComPort.IsOpen Then myComPort.Close()
                Return ""
            End If
            myTimer.Enabled = True
        Loop Until Buffer.Length >= 1 And TestETX(Buffer)

        Return MyStringID
    End Function

    ''' <summary>
    ''' Sends a single SOH "B0" ETX frame with its check character and closes the port without
    ''' waiting for a reply. Because of On Error Resume Next, any exception is skipped and the
    ''' function still reaches Risultato = True, so it returns True in every case.
    ''' </summary>
    Public Function Flag_Break(ByRef myComPort As System.IO.Ports.SerialPort, ByVal myPortName As String, ByVal Baudrate As String) As Boolean
        On Error Resume Next
        Dim Risultato As Boolean = False

        If myComPort.IsOpen Then myComPort.Close()
        myComPort.PortName = myPortName
        myComPort.BaudRate = CInt(Baudrate)
        myComPort.DataBits = 7
        myComPort.StopBits = System.IO.Ports.StopBits.One
        myComPort.Parity = System.IO.Ports.Parity.Even
        myComPort.RtsEnable = True
        myComPort.DtrEnable = True
        myComPort.Open()

        Dim myToBeSent As String
        myToBeSent = SOH & "B0" & ETX
        myToBeSent = myToBeSent & BCC(myToBeSent)
        myComPort.Write(myToBeSent)
        If myComPort.IsOpen Then myComPort.Close()
        Risultato = True

        Return Risultato
    End Function

    ''' <summary>
    ''' Reads one value and returns it without the surrounding frame and parentheses. It returns ""
    ''' after a timeout or after too many NAK replies.
    ''' </summary>
    Public Function Flag_Read(ByRef myComPort As System.IO.Ports.SerialPort, ByVal myPortName As String, ByRef myTimer As Timer, ByVal myCh As String, ByVal myAddr As String, ByVal baudrate As String) As String
        Dim myAddrFormatted As String
        Dim index_NAK As Short = 0
' A NAK reply jumps back here, so the port is reopened and the whole request is sent again.
ReRead:
        If myComPort.IsOpen Then myComPort.Close()
        myComPort.PortName = myPortName
        myComPort.BaudRate = CInt(baudrate)
        myComPort.DataBits = 7
        myComPort.StopBits = System.IO.Ports.StopBits.One
        myComPort.Parity = System.IO.Ports.Parity.Even
        myComPort.RtsEnable = True
        myComPort.DtrEnable = True
        myComPort.Open()

        ' Takes the first two and last two characters of myAddr: "1234" becomes "12.34", and "123"
        ' becomes "12.23" because the middle character appears twice.
        myAddrFormatted = Microsoft.VisualBasic.Left(myAddr, 2) & "." & Microsoft.VisualBasic.Right(myAddr, 2)

        Dim MyToBeSent As String
        MyToBeSent = SOH & "R1" & STX & myCh & "." & myAddrFormatted & "()" & ETX
        MyToBeSent = MyToBeSent & BCC(MyToBeSent)
        myComPort.Write(MyToBeSent)

        ' Ricezione buffer, aspetta ETX, esce con timeout

        myTimer.Enabled = False
        myTimer.Interval = TIMERVAL
        TimerExpired = False
        Buffer = ""
        Do
            Application.DoEvents()
            ' Only the first received character is checked for NAK.
            If (Buffer.Length > 0) And (Mid(Buffer, 1, 1) = NAK) Then ' controllo NAK inviato dall'orologio
                myTimer.Enabled = False
                TimerExpired = False
                ' The check comes before the increment: index_NAK goes 0, 1, 2, 3, 4 across the
                ' replies, so a fifth NAK gives up after five requests have been sent.
                If index_NAK > NAK_RETRIES Then

                    myComPort.Close()
                    Return ""

                End If
                index_NAK = index_NAK + 1
                GoTo ReRead

            End If
            If TimerExpired Then

                If myComPort.IsOpen Then myComPort.Close()
                Return ""

            End If
            ' The first pass runs with the timer still off, so the timeout starts counting only
            ' from the second pass.
            myTimer.Enabled = True
        Loop Until Buffer.Length >= 1 And TestETX(Buffer)

        ' Estrae il dato dal buffer e lo restituisce
        ' STX + CH + COMMA + ADDR + D1 + etc + D5 + D6 + BCC + ETX 
        If Buffer.Length >= 3 Then
            ' Drops the first character and the last two, which are ETX and the check character.
            ' For STX "(12.5)" ETX BCC, which is 9 characters, Mid(Buffer, 2, 6) gives "(12.5)",
            ' and the next two lines reduce that to "12.5".
            Buffer = Microsoft.VisualBasic.Mid(Buffer, 2, Buffer.Length - 3)
            If Buffer.Length >= 2 Then
                If Microsoft.VisualBasic.Left(Buffer, 1) = "(" Then Buffer = Microsoft.VisualBasic.Right(Buffer, Buffer.Length - 1)
                If Microsoft.VisualBasic.Right(Buffer, 1) = ")" Then Buffer = Microsoft.VisualBasic.Left(Buffer, Buffer.Length - 1)
            End If
            Return Buffer


        Else

            If myComPort.IsOpen Then myComPort.Close()
            Flag_Read = ""
            Exit Function

        End If
    End Function

    ''' <summary>
    ''' Builds a W1 frame with the data in parentheses and uses the same address format and NAK
    ''' retry rules as Flag_Read. It returns True only when the first character of the reply is ACK.
    ''' A timeout or exhausted retries leaves the initial False.
    ''' </summary>
    Public Function Flag_Write(ByRef myComPort As System.IO.Ports.SerialPort, ByVal myPortName As String, ByRef myTimer As Timer, ByVal myCh As String, ByVal myAddr As String, ByVal myData As String, ByVal baudrate As String) As Boolean
        Dim myAddrFormatted As String
        Dim index_NAK As Short = 0
        Flag_Write = False
ReRead:
        If myComPort.IsOpen Then myComPort.Close()
        myComPort.PortName = myPortName
        myComPort.BaudRate = CInt(baudrate)
        myComPort.DataBits = 7
        myComPort.StopBits = System.IO.Ports.StopBits.One
        myComPort.Parity = System.IO.Ports.Parity.Even
        myComPort.RtsEnable = True
        myComPort.DtrEnable = True
        myComPort.Open()

        myAddrFormatted = Microsoft.VisualBasic.Left(myAddr, 2) & "." & Microsoft.VisualBasic.Right(myAddr, 2)
        Dim MyToBeSent As String
        MyToBeSent = SOH & "W1" & STX & myCh & "." & myAddrFormatted & "(" & myData & ")" & ETX
        MyToBeSent = MyToBeSent & BCC(MyToBeSent)
        myComPort.Write(MyToBeSent)

        ' Ricezione buffer, aspetta ETX, esce con timeout

        myTimer.Enabled = False
        myTimer.Interval = TIMERVAL
        TimerExpired = False
        Buffer = ""
        ' Unlike Flag_Read, this loop stops at the first received character and does not wait for
        ' ETX.
        Do
            Application.DoEvents()
            If (Buffer.Length > 0) And (Mid(Buffer, 1, 1) = NAK) Then ' controllo NAK inviato dall'orologio
                myTimer.Enabled = False
                TimerExpired = False
                If index_NAK > NAK_RETRIES Then

                    myComPort.Close()
                    Exit Function

                End If
                index_NAK = index_NAK + 1
                GoTo ReRead

            End If
            If TimerExpired Then

                myComPort.Close()
                Exit Function

            End If
            myTimer.Enabled = True
        Loop Until Buffer.Length >= 1

        If Buffer.Length >= 1 And Mid(Buffer, 1, 1) = ACK Then Flag_Write = True ' dato scritto


        If myComPort.IsOpen Then myComPort.Close()
    End Function

    ''' <summary>
    ''' Sends the password once in a P1 frame, with no NAK retry. It returns True only if the reply
    ''' starts with ACK.
    ''' </summary>
    Public Function Flag_Password(ByRef myComPort As System.IO.Ports.SerialPort, ByVal myPortName As String, ByRef myTimer As Timer, ByVal myPwd As String, ByVal baudrate As String) As Boolean
        Flag_Password = False ' default
        If myComPort.IsOpen Then myComPort.Close()
        myComPort.PortName = myPortName
        myComPort.BaudRate = CInt(baudrate)
        myComPort.DataBits = 7
        myComPort.StopBits = System.IO.Ports.StopBits.One
        myComPort.Parity = System.IO.Ports.Parity.Even
        myComPort.RtsEnable = True
        myComPort.DtrEnable = True
        myComPort.Open()

        Dim MyToBeSent As String
        MyToBeSent = SOH & "P1" & STX & myPwd & ETX
        MyToBeSent = MyToBeSent & BCC(MyToBeSent)
        myComPort.Write(MyToBeSent)

        ' Ricezione buffer, aspetta ETX, esce con timeout

        myTimer.Enabled = False
        myTimer.Interval = TIMERVAL
        TimerExpired = False
        Buffer = ""
        Do
            Application.DoEvents()
            If TimerExpired Then

                myComPort.Close()
                Exit Function

            End If
            myTimer.Enabled = True
        Loop Until Buffer.Length >= 1

        If Buffer.Length >= 1 And Mid(Buffer, 1, 1) = ACK Then Flag_Password = True ' password valido

        If myComPort.IsOpen Then myComPort.Close()
    End Function

    ''' <summary>
    ''' Returns the stripped reply payload for macros starting with "50", "10", "B0" or "B1". It
    ''' returns "ACK" for an acknowledged macro, and "" on timeout or any other reply.
    ''' </summary>
    Public Function Flag_Macro(ByRef myComPort As System.IO.Ports.SerialPort, ByVal myPortName As String, ByRef myTimer As Timer, ByVal myMacro As String, ByVal baudrate As String) As String
        Dim Risultato As String = ""
        ' A macro longer than 182 characters only shows a message box. The frame is still sent.
        If myMacro.Length > 182 Then
            MsgBox("Over 30 registers!", MsgBoxStyle.Information)
        End If

        Dim MyToBeSent As String = ""
        If myComPort.IsOpen Then myComPort.Close()
        myComPort.PortName = myPortName
        myComPort.BaudRate = CInt(baudrate)
        myComPort.DataBits = 7
        myComPort.StopBits = System.IO.Ports.StopBits.One
        myComPort.Parity = System.IO.Ports.Parity.Even
        myComPort.RtsEnable = True
        myComPort.DtrEnable = True
        myComPort.Open()

        ' "S" is sent as its own command with empty parentheses. Any other macro text goes inside
        ' parentheses after E2.
        If myMacro = "S" Then
            MyToBeSent = SOH & myMacro & STX & "()" & ETX
        Else
            MyToBeSent = SOH & "E2" & STX & "(" & myMacro & ")" & ETX
        End If
        MyToBeSent = MyToBeSent & BCC(MyToBeSent)
        myComPort.Write(MyToBeSent)

        ' Ricezione buffer, aspetta ETX, esce con timeout

        myTimer.Enabled = False
        ' Allows three times TIMERVAL, 30000 ms, because a macro reply can take longer than a
        ' single read.
        myTimer.Interval = TIMERVAL * 3
        TimerExpired = False
        Buffer = ""
        Do
            Application.DoEvents()
            If TimerExpired Then

                If myComPort.IsOpen Then myComPort.Close()
                Return Risultato

            End If
            myTimer.Enabled = True
        Loop Until Buffer.Length >= 1 And ((myMacro = "S" And Microsoft.VisualBasic.Right(Buffer, 1) = Chr(0)) Or (Not myMacro = "S" And (Microsoft.VisualBasic.Right(Buffer, 1) = ACK Or TestETX(Buffer))))
        ' After the end condition matches, the function waits 200 ms, restores the normal
        ' interval, stops the timer and closes the port before parsing.
        Sleep(200)
        myTimer.Interval = TIMERVAL
        myTimer.Enabled = False
        If myComPort.IsOpen Then myComPort.Close()
        If Buffer.Length >= 1 Then
            ' Unlike Flag_Read, the parentheses are kept in this payload. A reply that is only ACK
            ' is shorter than 3 characters, so these macros then return "".
            If Microsoft.VisualBasic.Left(myMacro, 2) = "50" Or Microsoft.VisualBasic.Left(myMacro, 2) = "10" Or Microsoft.VisualBasic.Left(myMacro, 2) = "B0" Or Microsoft.VisualBasic.Left(myMacro, 2) = "B1" Then
                'it's ok ....have you received the register values to be displayed
                If Buffer.Length >= 3 Then
                    Buffer = Microsoft.VisualBasic.Mid(Buffer, 2, Buffer.Length - 3)
                    Risultato = Buffer
                End If
            ElseIf myMacro = "S" Then
                ' For "S", any reply that ended with Chr(0) counts as "ACK".
                Risultato = "ACK"
            Else
                If Microsoft.VisualBasic.Mid(Buffer, 1, 1) = ACK Then Risultato = "ACK"
            End If
        End If

        Return Risultato
    End Function




    ''' <summary>
    ''' Reverse of ConvertFromBaud: "5" gives 9600. An unknown code returns 0, the default value of
    ''' Short.
    ''' </summary>
    Private Function ConvertToBaud(ByVal baudrate As String) As Short
        Dim baudValue As Short
        Select Case baudrate
            Case "0" : baudValue = 300
            Case "2" : baudValue = 1200
            Case "3" : baudValue = 2400
            Case "4" : baudValue = 4800
            Case "5" : baudValue = 9600
            Case "1" : baudValue = 19200
        End Select

        Return baudValue
    End Function


    Private Function ConvertFromBaud(ByVal Baudrate As String) As String
        Dim baudCode As String = "5"
        Select Case Baudrate
            Case "300" : baudCode = "0"
            Case "1200" : baudCode = "2"
            Case "2400" : baudCode = "3"
            Case "4800" : baudCode = "4"
            Case "9600" : baudCode = "5"
            Case "19200" : baudCode = "1"
        End Select

        Return baudCode
    End Function

    ''' <summary>
    ''' XORs every character from the second one onward, skipping the leading SOH and including the
    ''' ETX. For SOH &amp; "B0" &amp; ETX, &amp;H42 Xor &amp;H30 gives &amp;H72 before ETX is folded
    ''' in. The result is returned as one character.
    ''' </summary>
    Private Function BCC(ByRef myStr As String) As String
        Dim i As Short
        Dim bcar As Byte = 0

        For i = 2 To myStr.Length
            bcar = bcar Xor AscW(Mid(myStr, i, 1))
            ' After the SOH signal, all characters until and including the ETX signal are combined in an EXCLUSIVE-OR function
        Next i
        Return Microsoft.VisualBasic.ChrW(bcar)
    End Function

    ''' <summary>
    ''' Returns True when the next-to-last character is ETX, which means one check character has
    ''' arrived after it. The length must exceed 3: for STX "(1)" ETX BCC, which is 6 characters,
    ''' Mid(myStr, 5, 1) is the ETX.
    ''' </summary>
    Private Function TestETX(ByRef myStr As String) As Boolean
        Dim trovEtx As Boolean = False
        If myStr.Length > 3 AndAlso Mid(myStr, myStr.Length - 1, 1) = ETX Then
            trovEtx = True
        End If

        Return trovEtx
    End Function


End Module
