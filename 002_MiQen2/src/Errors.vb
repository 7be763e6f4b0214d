' Collects the application's user-facing error, notice and confirmation dialogs in one module.
' Most routines first reset the main MDI form's cursor to the default arrow, then build text from
' localized resource strings fetched by key through ResLang and show it with MsgBox, titled with
' MyApp.Name. Notice routines return nothing. Confirmation routines turn the clicked button into a
' Boolean, or pass the raw result back as a Short, and callers branch on that value. Some resource
' keys are built at run time from a suffix: an index, an FTP status or the application name. A
' resource entry must therefore exist for every value a caller passes. Option Strict Off allows
' the implicit conversions used here, such as MsgBoxResult to Short and numbers joined into
' message text.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports System.Runtime.InteropServices

Module Errors

	''' <summary>
	''' Reports that the base file could not be opened, showing only the localized sentence to the
	''' user.
	''' </summary>
	Public Sub MsgNapakaOdpri(ByVal Number As String, ByVal Description As String, ByVal Source As String)
        ' The cursor is reset before each modal box so that a wait cursor left by a long operation
        ' does not stay over the dialog while the user reads it.
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_02_Err_File_01"), MsgBoxStyle.Information, MyApp.Name) 'Napaka pri odpiranju bazične datoteke.
    End Sub

    ''' <summary>
    ''' Shows the fixed localized notice for a failed file conversion.
    ''' </summary>
    Public Sub MsgNapakaFileConvert(ByVal Number As String, ByVal Description As String, ByVal Source As String)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_02_Err_File_15"), MsgBoxStyle.Information, MyApp.Name) 'Napaka pri konvertiranju datoteke
    End Sub

    ''' <summary>
    ''' Shows the fixed localized notice that communication could not be established.
    ''' </summary>
    Public Sub MsgKomunikacija2(ByVal Number As String, ByVal Description As String, ByVal Source As String)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_Comm_2"), MsgBoxStyle.Information, MyApp.Name) 'Komunikacija ni mogoča!
    End Sub

    ''' <summary>
    ''' Puts the port name in front of the localized text, so "COM3" gives "COM3 - " followed by the
    ''' sentence saying the port is not available.
    ''' </summary>
    Public Sub CommPortNotExists(ByVal CommPort As String)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(CommPort & " - " & ResLang.GetString("Res99_03_Err_Comm_PortNotExist"), MsgBoxStyle.Information, MyApp.Name) 'ni na voljo za komunikacijo
    End Sub

    ''' <summary>
    ''' Asks whether to retry reading the program from device memory. It returns True only for
    ''' Retry, and then switches back to the wait cursor because the caller resumes the read. Any
    ''' other answer returns False and leaves the default cursor.
    ''' </summary>
    Public Function MsgErrorReadFlash(ByVal Number As String, ByVal Description As String, ByVal Source As String) As Boolean

        Dim meg As MsgBoxResult
        MDIForm1.Cursor = Cursors.Default
        ' The style flags are ORed together: OkCancel (1) Or YesNo (4) gives 5, the RetryCancel
        ' button set, which is why the result is tested against Retry. Critical (16) Or Question
        ' (32) gives 48, the exclamation icon value.
        meg = MsgBox(ResLang.GetString("Res99_99_Err_CommReadFlash"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, MyApp.Name) 'Napaka pri branju programa iz spomina. Ponovim?

        If meg = MsgBoxResult.Retry Then
            MsgErrorReadFlash = True
            MDIForm1.Cursor = Cursors.WaitCursor
        Else
            MsgErrorReadFlash = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Shows the fixed notice that reading the measurements failed.
    ''' </summary>
    Public Sub MsgRefreshMeasurements()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_RefreshMeasurements"), MsgBoxStyle.Information, MyApp.Name) 'Napaka pri branju meritev.
    End Sub

    ''' <summary>
    ''' Plain invalid-value notice. The two variants below add range details.
    ''' </summary>
    Public Sub MsgNapacenVnos()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_Value"), MsgBoxStyle.Information, MyApp.Name) 'Napačna vrednost.
    End Sub

    Public Sub MsgNapakaGraf()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_99_Msg_ChartInitialization"), MsgBoxStyle.Information, MyApp.Name) 'Napaka pri inicializaciji grafa.
    End Sub

    ''' <summary>
    ''' Tells the user that no stored data is available.
    ''' </summary>
    Public Sub MsgNiPodatkov()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res85_MemoryNoData"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Builds a three-part message: the invalid-value line, then the allowed range with its step,
    ''' then a suggested value, with blank lines between them. For example, Meja1 1, Meja2 10, Korak
    ''' 0.5 and Predlog 2.5 produce range text "1 &lt;to&gt; 10 &lt;step&gt; 0.5" and then the
    ''' suggestion "2.5". CStr formats with the current culture, so the decimal separator may be a
    ''' comma.
    ''' </summary>
    Public Sub MsgNapacenVnos_Predlog(ByVal Meja1 As Double, ByVal Meja2 As Double, ByVal Korak As Double, ByVal Predlog As Double)

        MDIForm1.Cursor = Cursors.Default

        Dim Msg As String = ResLang.GetString("Res99_04_Err_Value") & vbCr & vbCr
        Msg = Msg & ResLang.GetString("Res99_04_Err_Range") & " " & CStr(Meja1) & " " & ResLang.GetString("Res01_00_To") & " " & CStr(Meja2) & " " & ResLang.GetString("Res99_04_Err_Step") & " " & CStr(Korak) & vbCr & vbCr 'Napačna vrednost.
        Msg = Msg & ResLang.GetString("Res99_04_Err_Suggest") & " " & CStr(Predlog)
        MsgBox(Msg, MsgBoxStyle.Information, MyApp.Name)

    End Sub

    Public Sub MsgNapacenVnos_MinMax(ByVal Min As Double, ByVal Max As Double, ByVal DecMest As Byte)

        MDIForm1.Cursor = Cursors.Default

        Dim Msg As String = ResLang.GetString("Res99_04_Err_Value") & vbCr & vbCr
        Msg = Msg & ResLang.GetString("Res99_04_Err_Between") & " " & CStr(Min) & " " & ResLang.GetString("Res01_00_And") & " " & CStr(Max)

        ' A positive DecMest adds the allowed number of decimals. Min 0, Max 100 and DecMest 2
        ' give "<between> 0 <and> 100, <decimals> 2", while DecMest 0 closes the sentence with "!"
        ' instead.
        If DecMest > 0 Then
            Msg = Msg & ", " & ResLang.GetString("Res99_04_Err_Decimal") & " " & DecMest
        Else
            Msg = Msg & "!"
        End If

        MsgBox(Msg, MsgBoxStyle.Information, MyApp.Name)

    End Sub

    ''' <summary>
    ''' Shows the fixed notice that the input contains characters that are not allowed.
    ''' </summary>
    Public Sub MsgNapacenVnos_NedovoljeniZnaki()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_Chars"), MsgBoxStyle.Information, MyApp.Name) 'Vnos vsebuje nedovoljene znake
    End Sub

    ''' <summary>
    ''' Warns that the chosen port on that IP address is reserved, listing the reserved port ranges
    ''' as fixed text, and asks whether to continue anyway. The result is True only for Yes.
    ''' </summary>
    Public Function MsgRezerviranIPport() As Boolean

        MDIForm1.Cursor = Cursors.Default

        ''***** Opozorilo pri izbiri nedovoljenega porta, IP naslov *****'
        Dim Sporocilo As String
        Dim Odgovor As MsgBoxResult

        'Kateri port in IP naslov?
        Sporocilo = ResLang.GetString("Res99_03_Err_Comm_3") & vbCr & vbCr 'To IP address a given port is already reserved!

        Sporocilo = Sporocilo & ResLang.GetString("Res99_03_Err_Comm_4") & " " & "1 - 1024" & vbCr  'Vrata
        Sporocilo = Sporocilo & ResLang.GetString("Res99_03_Err_Comm_4") & " " & "14000 - 14009" & " (" & ResLang.GetString("Res99_03_Err_Comm_5") & ")" & vbCr 'Vrata
        Sporocilo = Sporocilo & ResLang.GetString("Res99_03_Err_Comm_4") & " " & "9999, 30704, 30718" & vbCr & vbCr  'Vrata

        Sporocilo = Sporocilo & ResLang.GetString("Res99_02_Err_File_10") 'Nadaljujem?

        ' DefaultButton2 preselects No, so pressing Enter declines to use the reserved port.
        Odgovor = MsgBox(Sporocilo, MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, MyApp.Name)

        If Odgovor = MsgBoxResult.Yes Then
            MsgRezerviranIPport = True
        Else
            MsgRezerviranIPport = False
        End If

    End Function

    ''' <summary>
    ''' Reports a failed save of the base file.
    ''' </summary>
    Public Sub MsgNapakaShrani(ByVal Number As String, ByVal Description As String, ByVal Source As String)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_02_Err_File_11"), MsgBoxStyle.Information, MyApp.Name) 'Napaka pri shranjevanju bazične datoteke. \r Možni razlogi:
    End Sub

    ''' <summary>
    ''' Reports a failed save of a data file.
    ''' </summary>
    Public Sub MsgNapakaExport(ByVal Number As String, ByVal Description As String, ByVal Source As String)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_02_Err_File_04"), MsgBoxStyle.Information, MyApp.Name) 'Napaka pri shranjevanju datoteke s podatki! \r Možni Vzroki: {0}
    End Sub

    ''' <summary>
    ''' Shows the fixed notice used when a folder or file cannot be created.
    ''' </summary>
    Public Sub MsgNapakaMapaDostop(ByVal Number As String, ByVal Description As String, ByVal Source As String)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_99_Msg_CreateFile"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed notice used when a file cannot be accessed.
    ''' </summary>
    Public Sub MsgNapakaFileDostop(ByVal Number As String, ByVal Description As String, ByVal Source As String)

        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_99_Msg_FileAccess"), MsgBoxStyle.Information, MyApp.Name)

    End Sub

    ''' <summary>
    ''' Asks before converting a data file. The result is True only for Yes; No or closing the box
    ''' gives False, and the caller decides whether to skip the conversion.
    ''' </summary>
    Public Function MsgConvertDataFile() As Boolean

        Dim Msg As String
        Dim Ans As MsgBoxResult

        MDIForm1.Cursor = Cursors.Default
        Msg = ResLang.GetString("Res99_02_Msg_File_Convert")
        Ans = MsgBox(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, MyApp.Name) ' Pri pretvorbi morajo naprave z verzijo < 7.9 biti v pripravljenosti! Nadaljujem?

        If Ans = MsgBoxResult.Yes Then
            MsgConvertDataFile = True
        Else
            MsgConvertDataFile = False
        End If

    End Function

    ''' <summary>
    ''' Uses OK and Cancel buttons rather than Yes and No. The result is True only for OK, and
    ''' Cancel or closing the box gives False.
    ''' </summary>
    Public Function MsgConvertSDFile() As Boolean

        Dim Msg As String
        Dim Ans As MsgBoxResult

        MDIForm1.Cursor = Cursors.Default
        Msg = ResLang.GetString("Res99_02_Msg_File_Convert_SD")
        Ans = MsgBox(Msg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, MyApp.Name) 'OK - > konveritram datoteko, Cancel - > takoj ustavim program

        If Ans = MsgBoxResult.Ok Then
            MsgConvertSDFile = True
        Else
            MsgConvertSDFile = False
        End If

    End Function

    ''' <summary>
    ''' Tells the user the file has a version this program cannot handle.
    ''' </summary>
    Public Sub MsgDatotekaNapacnaVerzija()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_99_Msg_InvalidVersion"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    Public Sub MsgReadOnlyFile()
        MsgBox(ResLang.GetString("Res99_02_Err_File_12"), MsgBoxStyle.Information, MyApp.Name) 'Datoteka je shranjena kot samo za branje (Read Only)! Ponovno shranjevanje ni možno.
    End Sub

    ''' <summary>
    ''' The file name appears under the localized text after a blank line, so long paths stay
    ''' readable.
    ''' </summary>
    Public Sub MsgFileAlreadyOpened(ByVal FileName As String)
        MsgBox(ResLang.GetString("Res99_02_Err_FileOpened") & vbCr & vbCr & FileName, MsgBoxStyle.Information, MyApp.Name) 'Datoteka že odprta! 
    End Sub

    Public Sub MsgInvalidFileName()
        MsgBox(ResLang.GetString("Res99_02_Err_FileName"), MsgBoxStyle.Information, MyApp.Name) 'Neveljaven vnos. Niz ne sme vsebovati naslednjih znakov! {0}
    End Sub

    ''' <summary>
    ''' Reports that the selected file belongs to a device model not handled by this program.
    ''' </summary>
    Public Sub MsgInvalidDeviceType()
        MsgBox(ResLang.GetString("Res99_09_Msg_InvalitType"), MsgBoxStyle.Information, MyApp.Name) 'Datoteka, ki smo jo izbrali ne sodi med modele naprav obdelanih v tej verziji programa
    End Sub

    ''' <summary>
    ''' Saves the caller's current cursor before switching to the default arrow. On Yes the saved
    ''' cursor is restored so a wait cursor returns while the file is overwritten. On No the default
    ''' cursor is left in place and False is returned.
    ''' </summary>
    Public Function MsgReplaceFile(ByVal FileName As String) As Boolean

        Dim Sporocilo As String
        Dim Odgovor As MsgBoxResult

        Dim CurrCursor As Cursor = MDIForm1.Cursor
        MDIForm1.Cursor = Cursors.Default

        Sporocilo = FileName & " " & ResLang.GetString("Res99_08_Msg_Replace") & vbCr & ResLang.GetString("Res99_08_Msg_Replace1")

        Odgovor = MsgBox(Sporocilo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, MyApp.Name)

        If Odgovor = MsgBoxResult.Yes Then
            MDIForm1.Cursor = CurrCursor
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Works on frmMojeNaprave's cursor instead of the MDI form's, and restores the saved cursor on
    ''' both answers. DefaultButton2 preselects No, so Enter does not replace files on the FTP
    ''' server.
    ''' </summary>
    Public Function MsgReplaceFilesFtp() As Boolean

        Dim Sporocilo As String
        Dim Odgovor As MsgBoxResult

        Dim CurrCursor As Cursor = frmMojeNaprave.Cursor
        frmMojeNaprave.Cursor = Cursors.Default

        Sporocilo = ResLang.GetString("Res99_08_Msg_ReplaceFtp")
        Odgovor = MsgBox(Sporocilo, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, MyApp.Name)

        If Odgovor = MsgBoxResult.Yes Then
            frmMojeNaprave.Cursor = CurrCursor
            Return True
        Else
            frmMojeNaprave.Cursor = CurrCursor
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the raw MsgBoxResult converted to Short: Yes gives 6 and No gives 7, so callers
    ''' compare against those values. Source is shown in brackets between blank lines, and No is
    ''' preselected.
    ''' </summary>
    Public Function MsgSettingsNotSaved(ByVal Source As String) As Short
        MDIForm1.Cursor = Cursors.Default
        MsgSettingsNotSaved = MsgBox(ResLang.GetString("Res99_02_Err_File_13") & vbCr & vbCr & "[" & Source & "]" & vbCr & vbCr & ResLang.GetString("Res99_02_Err_File_14"), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Information, MyApp.Name)
    End Function

    ''' <summary>
    ''' Asks whether to read settings from the named item, ending the question with "?". Like the
    ''' previous function, it returns the raw button value as a Short (6 for Yes, 7 for No).
    ''' </summary>
    Public Function MsgReadSettings(ByVal Name As String) As Short
        MDIForm1.Cursor = Cursors.Default
        MsgReadSettings = MsgBox(ResLang.GetString("Res99_03_Err_Comm_6") & " " & Name & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MyApp.Name)
    End Function

    ''' <summary>
    ''' Shows the fixed notice that the password contains invalid characters.
    ''' </summary>
    Public Sub MsgNapacniZnakiGesla()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_01_Err_Pas_InvalidChars"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    Public Sub MsgGeslaRazlicna()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_01_Err_Pas_NotEqual"), MsgBoxStyle.Information, MyApp.Name) 'Gesli nista enaki
    End Sub

    ''' <summary>
    ''' Joins two localized fragments around the two type names, e.g. "&lt;fragment1&gt; A
    ''' &lt;fragment2&gt; B!", to say the settings type differs from the type read online.
    ''' </summary>
    Public Sub MsgDownload_RazlicniTipi(ByVal Tip_Sett As String, ByVal Tip_Online As String)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_Comm_DiffType1") & " " & Tip_Sett & " " & ResLang.GetString("Res99_03_Err_Comm_DiffType2") & " " & Tip_Online & "!", MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed notice that there are no changes to send to the device.
    ''' </summary>
    Public Sub MsgDownload_NiSprememb()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_Comm_NoChanges"), MsgBoxStyle.Information, MyApp.Name) 'Ni sprememb za pošljat v napravo
    End Sub

    Public Sub MsgDownload_NapacniIzhodi()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_Dwld_IO"), MsgBoxStyle.Information, MyApp.Name) 'Napačna nastavitev izhodov!
    End Sub

    ''' <summary>
    ''' Index picks the resource key, so Index 5 reads "Res99_04_Err_Dwld_5" and each index a caller
    ''' uses needs its own entry. When Bit2 is True an extra paragraph is added before the closing
    ''' continue question. The result is True only for Yes.
    ''' </summary>
    Public Function MsgDownload(ByVal Index As Byte, ByVal Bit2 As Boolean) As Boolean
        Dim Msg As String

        MDIForm1.Cursor = Cursors.Default
        Msg = ResLang.GetString("Res99_04_Err_Dwld_" & CStr(Index))
        If Bit2 = True Then
            Msg = Msg & vbCr & vbCr & ResLang.GetString("Res99_04_Err_Dwld_23") 'Skupaj 12 obdobij ohranim, ostala izbrišem!
        End If
        Msg = Msg & vbCr & vbCr & ResLang.GetString("Res99_01_Err_Main_02") 'Nadaljujem?

        If MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, MyApp.Name) = MsgBoxResult.Yes Then
            MsgDownload = True
        Else
            MsgDownload = False
        End If

    End Function

    ''' <summary>
    ''' Shows the subnet mask warning followed by the continue question, returning True only for
    ''' Yes.
    ''' </summary>
    Public Function MsgSubnetMask() As Boolean

        Dim Msg As String

        MDIForm1.Cursor = Cursors.Default
        Msg = ResLang.GetString("Res99_03_Err_Comm_Subnet") & vbCr & vbCr & ResLang.GetString("Res99_01_Err_Main_02") 'Nadaljujem

        If MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, MyApp.Name) = MsgBoxResult.Yes Then
            MsgSubnetMask = True
        Else
            MsgSubnetMask = False
        End If

    End Function

    ''' <summary>
    ''' Nivo is added right after the localized text with no space, so level 2 gives "...2!",
    ''' followed by a blank line and the prompt to try again.
    ''' </summary>
    Public Sub MsgNapacnoGeslo(ByVal Nivo As Byte)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_01_Err_Pas_Invalid") & Nivo & "!" & vbCr & vbCr & ResLang.GetString("Res99_01_Err_Pas_NewAtt"), MsgBoxStyle.Information, MyApp.Name) 'Napačno geslo (nivo).
    End Sub

    ''' <summary>
    ''' Shows the fixed notice that printing failed.
    ''' </summary>
    Public Sub Msg_NapakaTiskanje()

        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_05_Err_Print"), MsgBoxStyle.Information, MyApp.Name) 'Napaka pri tiskanju
    End Sub

    ''' <summary>
    ''' The application's startup folder is quoted twice in the message, once after the first
    ''' sentence and again inside the last line. The parts are joined with line breaks and shown
    ''' with an exclamation icon.
    ''' </summary>
    Public Sub Msg_NapakaInternetConnection()

        MDIForm1.Cursor = Cursors.Default
        Dim Msg As String
        Dim Path As String = Application.StartupPath
        Msg = ResLang.GetString("Res99_06_Msg_ConnectionError") & " '" & Path & "'." & vbCr & vbCr
        Msg = Msg & ResLang.GetString("Res99_06_Msg_ConnectionError1") & vbCr
        Msg = Msg & ResLang.GetString("Res99_06_Msg_ConnectionError2") & vbCr
        Msg = Msg & ResLang.GetString("Res99_06_Msg_ConnectionError3") & " '" & Path & "' " & ResLang.GetString("Res99_06_Msg_ConnectionError4")
        MsgBox(Msg, MsgBoxStyle.Exclamation, MyApp.Name)

    End Sub

    ''' <summary>
    ''' Shows a fixed exclamation notice that communication setup failed.
    ''' </summary>
    Public Sub MsgDownloadExplorer()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_Comm_Explorer"), MsgBoxStyle.Exclamation, MyApp.Name) 'Comm Ext: Napaka pri dodelave lastnosti QComm. Komunikacija ne bo mogoča.
    End Sub

    ''' <summary>
    ''' Shows a fixed exclamation notice that the communication server did not answer.
    ''' </summary>
    Public Sub MsgDownloadExplorerNoResponse()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_Comm_NoResponseAssign"), MsgBoxStyle.Exclamation, MyApp.Name) 'Server za komunikacijo ne odgovarja na dodelano aplikacijo!
    End Sub

    ''' <summary>
    ''' Appends the unsupported type name and "!" to the localized sentence.
    ''' </summary>
    Public Sub msgNotSuported(ByVal Type As String)
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_Comm_NotSuported") & " " & Type & "!", MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed localized notice about interactive software.
    ''' </summary>
    Public Sub MsgInteractiveSW()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_Comm_InteractiveSW"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed localized notice about interactive communication speed.
    ''' </summary>
    Public Sub MsgInteractiveCommSpeed()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_03_Err_Comm_InteractiveCommSpeed"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Puts the standard's name into the question about loading quality defaults, and returns True
    ''' only for Yes.
    ''' </summary>
    Public Function MsgQualityDefaults(ByVal Standard As String) As Boolean

        MDIForm1.Cursor = Cursors.Default
        Dim Msg As String = ResLang.GetString("Res99_04_Msg_QualityDefaults") & " " & Standard & "?"
        Dim Ans As MsgBoxResult

        Ans = MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, MyApp.Name)
        If Ans = MsgBoxResult.Yes Then
            MsgQualityDefaults = True
        Else
            MsgQualityDefaults = False
        End If

    End Function

    Public Sub MsgNapakaNortaVio_Connection(ByVal ErrDescription As String)
        MDIForm1.Cursor = Cursors.Default
        ' The resource key ends with the application name, so each application build needs its own
        ' key, for example "Res99_06_Msg_NortaVio_Connection_" followed by MyApp.Name.
        Dim Msg As String = ResLang.GetString("Res99_06_Msg_NortaVio_Connection_" & MyApp.Name)
        ' The error description is added in brackets after a blank line only when it is non-empty,
        ' so an empty description leaves the localized text alone.
        If ErrDescription <> "" Then Msg = Msg & vbCr & vbCr & "[" & ErrDescription & "]"
        MsgBox(Msg, MsgBoxStyle.Information, MyApp.Name) 'Nepravilne nastavitve za komunikacijo!" 
    End Sub

    ''' <summary>
    ''' Uses the same key-per-application pattern as the connection message, with the same optional
    ''' bracketed detail.
    ''' </summary>
    Public Sub MsgNapakaNortaVio_NoPoint(ByVal ErrDescription As String)
        MDIForm1.Cursor = Cursors.Default
        Dim Msg As String = ResLang.GetString("Res99_06_Msg_NortaVio_NoPoint_" & MyApp.Name)
        If ErrDescription <> "" Then Msg = Msg & vbCr & vbCr & "[" & ErrDescription & "]"
        MsgBox(Msg, MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Export failure message that can carry the exception text, in brackets, when one is given.
    ''' </summary>
    Public Sub MsgNapakaExport1(ByVal ErrDescription As String)
        MDIForm1.Cursor = Cursors.Default
        Dim Msg As String = ResLang.GetString("Res99_02_Err_File_04a")
        If ErrDescription <> "" Then Msg = Msg & vbCr & vbCr & "[" & ErrDescription & "]"
        MsgBox(Msg, MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Confirms that the export finished.
    ''' </summary>
    Public Sub MsgExportOK()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_06_Msg_ExportOK"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed notice that the entered text is empty.
    ''' </summary>
    Public Sub MsgStringEmpty()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_StringEmpty"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed notice about the text length limit.
    ''' </summary>
    Public Sub MsgStringLen40()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_StringLen40"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed notice that the group already exists.
    ''' </summary>
    Public Sub MsgGroupExists()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_GroupExists"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed notice that the group still contains devices.
    ''' </summary>
    Public Sub MsgGroupContainsDecices()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_GroupContainDevices"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Shows the fixed notice that the device already exists in the list.
    ''' </summary>
    Public Sub MsgMyDeviceExists()
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_MyDeviceExists"), MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Confirms deleting a group. DefaultButton2 preselects No so an accidental Enter keeps the
    ''' group, and the result is True only for Yes.
    ''' </summary>
    Public Function MsgDeleteDroup() As Boolean
        MDIForm1.Cursor = Cursors.Default
        Dim Msg As String = ResLang.GetString("Res99_04_Err_DeleteGroup")
        Dim Ans As MsgBoxResult
        Ans = MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, MyApp.Name)

        If Ans = MsgBoxResult.Yes Then
            MsgDeleteDroup = True
        Else
            MsgDeleteDroup = False
        End If
    End Function

    ''' <summary>
    ''' Same confirmation pattern as group deletion, for a single device.
    ''' </summary>
    Public Function MsgDeleteDevice() As Boolean
        MDIForm1.Cursor = Cursors.Default
        Dim Msg As String = ResLang.GetString("Res99_04_Err_DeleteDevice")
        Dim Ans As MsgBoxResult
        Ans = MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, MyApp.Name)

        If Ans = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shows the device limit in the text, so MaxNum 50 gives "&lt;text&gt; 50!".
    ''' </summary>
    Public Function MsgMaximumDevices(ByVal MaxNum As Short) As Boolean
        MDIForm1.Cursor = Cursors.Default
        MsgBox(ResLang.GetString("Res99_04_Err_MyDeviceMax") & " " & MaxNum & "!", MsgBoxStyle.Information, MyApp.Name)
    End Function

    ''' <summary>
    ''' Status picks the resource key suffix after "Res99_03_Err_Ftp_", so every status a caller
    ''' passes needs a matching entry. The exception message is added in brackets only when it is
    ''' non-empty.
    ''' </summary>
    Public Sub MsgErrorFTP(ByVal Status As String, ByVal ExMessage As String)
        MDIForm1.Cursor = Cursors.Default
        Dim Msg As String = ResLang.GetString("Res99_03_Err_Ftp_" & Status)
        If ExMessage <> "" Then Msg = Msg & vbCr & vbCr & "[" & ExMessage & "]"
        MsgBox(Msg, MsgBoxStyle.Information, MyApp.Name)
    End Sub

    ''' <summary>
    ''' Confirms deleting files on the FTP server with No preselected, and returns True only for
    ''' Yes.
    ''' </summary>
    Public Function MsgDeleteFtpFiles() As Boolean
        MDIForm1.Cursor = Cursors.Default
        Dim Msg As String = ResLang.GetString("Res99_03_Err_Ftp_Delete")
        Dim Ans As MsgBoxResult
        Ans = MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, MyApp.Name)

        If Ans = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
