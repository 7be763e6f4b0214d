Module SettingsManagement

    '************************************************************************************************************
    '*
    '* Po nastavitvi vrednosti nastavitvene za dano nastavitev se izvedejo določene akcije, ki so podane v 
    '* Atributu "PostSetAction" nastavitve
    ''' <summary>
    ''' Po nastavitvi vrednosti nastavitvene za dano nastavitev se izvedejo določene akcije, ki so podane v 
    ''' Atributu "PostSetAction" nastavitve.
    ''' </summary>
    ''' <param name="SettingKey">Name of the parent setting for which the action is executed.</param>
    ''' <param name="MainSettObject">Object with all the settings for the entire device.</param>
    ''' <param name="Action">Name of the action.</param>
    ''' <param name="RefreshTree">Flag if the tree structure should be refreshed.</param>
    ''' <remarks></remarks>
    Public Sub AfterSetAction(ByVal SettingKey As String,
                              ByRef MainSettObject As ObjMainSettings,
                              ByVal Action As String,
                              ByVal RefreshTree As Boolean)

        ' Unknown actions fall through and do nothing. SetBitReg, Cfg_Enbld1, SupMeas, SupLCD,
        ' Jumpers, RefreshGrid, Qdefaults and SetLimitSigV run only when RefreshTree is set; the
        ' other actions run either way.
        Select Case Action
            Case "SetBitReg"
                If RefreshTree Then SetBitRegistry(SettingKey, MainSettObject, Action)

            Case "Cfg_Comm"
                ConfigCommunication(SettingKey, MainSettObject, RefreshTree)

            Case "Cfg_IO"
                ConfigInputsOutputs(SettingKey, MainSettObject, RefreshTree)

            Case "Cfg_AnIn"
                ' Action2_Flag holds the analogue input number here, not a setting key.
                ConfigAnalogueInput(CType(MainSettObject.Settings(SettingKey).Action2_Flag, Short), MainSettObject, RefreshTree)

            Case "Cfg_AnIn3V"
                ConfigAnalogueInput3V(CType(MainSettObject.Settings(SettingKey).Action2_Flag, Short), MainSettObject, RefreshTree)

            Case "Cfg_Extdr"
                ConfigExtender(SettingKey, MainSettObject, RefreshTree)

            Case "Cfg_Visible"
                ConfigVisible(SettingKey, MainSettObject)

            Case "Cfg_Enbld"
                ConfigEnabled(SettingKey, MainSettObject, RefreshTree)

            Case "Cfg_Enbld1"
                If RefreshTree Then
                    ' Here Action2_Flag names the controlling setting, so ConfigEnabled works on
                    ' that setting instead of SettingKey.
                    ConfigEnabled(MainSettObject.Settings.Item(SettingKey).Action2_Flag, MainSettObject, RefreshTree)
                End If

            Case "Cfg_Enbld2"
                ConfigEnabled_Decimal(SettingKey, MainSettObject, RefreshTree)

            Case "Cfg_DecComm"
                ConfigDecodeComm2SlotC(CShort(MainSettObject.Settings.Item(SettingKey).Reg.Item("1").New_ValueDec), MainSettObject, RefreshTree)

            Case "Enbld_OR"
                'Omogočanje vnosa ločljivosti velja hkrati za vse impulzne vhode
                ConfigEnabled_OR(SettingKey, MainSettObject, RefreshTree)

            Case "SetP100"
                MainSettObject.Proc100.NewSettingValue(SettingKey, MainSettObject.Settings.Item(SettingKey))

            Case "SetDHCP"
                ConfigDHCP(SettingKey, MainSettObject, RefreshTree)

            Case "SupMeas"
                'Preveri podporo meritev v vezavi
                If RefreshTree Then CheckSupportedMeasurements(SettingKey, MainSettObject)

            Case "SupLCD"
                'Preveri podporo prisotnosti meritev na LCD
                If RefreshTree Then CheckSupportOnLCD(SettingKey, MainSettObject)

            Case "Jumpers"
                If RefreshTree Then ShowJumperPosition(SettingKey, MainSettObject)

            Case "RefreshGrid"
                If RefreshTree Then frmNastavitve.SettingGridRefresh()

            Case "SetUnit"
                SetUnit(SettingKey, MainSettObject)

            Case "SetCntUnit"
                SetUnitCounter(SettingKey, MainSettObject)

            Case "Qdefaults"
                If RefreshTree Then SetQualityDefaultLimits(SettingKey, MainSettObject)

            Case "SetAdrCom2"
                SetCOM2_Address(CShort(MainSettObject.Settings.Item(SettingKey).Reg.Item("1").New_ValueDec), SettingKey, MainSettObject)

            Case "SetLimitSigV"
                If RefreshTree Then SetSignalVoltageLimit(SettingKey, MainSettObject)
        End Select

    End Sub

    ''' <summary>
    ''' Vpisuje Default vrednost v limitne vrednosti na izbrani kvaliteti napajanja
    ''' </summary>
    ''' <param name="SettingKey"></param>
    ''' <param name="MainSettObject"></param>
    ''' <remarks></remarks>
    Public Sub SetQualityDefaultLimits(ByVal SettingKey As String,
                                        ByRef MainSettObject As ObjMainSettings)
        Dim IndexOfStandard, IndexOfLimit As Byte
        Dim iteratorValue As KeyValuePair(Of String, objQualityDefaultSetting)
        Dim KeySetting, DefaultFlag As String

        ' 0 means no standard is selected, and the method leaves before asking the user.
        IndexOfStandard = MainSettObject.Settings("Q_Standard").Reg.Item("1").New_ValueDec
        If IndexOfStandard = 0 Then Exit Sub
        'Vpraša uporabnika ali naj se nastavijo privzete mejne vrednosti
        If Not Errors.MsgQualityDefaults(MainSettObject.Settings("Q_Standard").Text & " - " & MainSettObject.Settings(SettingKey).Text) Then Exit Sub

        ' The selected limit value is the index into each default's ValueHex list.
        IndexOfLimit = MainSettObject.Settings.Item(SettingKey).Reg.Item("1").New_ValueDec

        For Each iteratorValue In xb_Deklaracije.MySMA.QualityDefaults.Item(IndexOfStandard).DefaultSettings
            KeySetting = iteratorValue.Key
            If MainSettObject.Settings.ContainsKey(KeySetting) Then
                ' Without a specific Flag, DefaultFlag is the setting's own DecodeText, so the
                ' test that follows always passes. With a Flag, only settings decoded that way are
                ' changed.
                DefaultFlag = MainSettObject.Settings.Item(KeySetting).DecodeText
                If Not iteratorValue.Value.Flag = "" Then
                    DefaultFlag = iteratorValue.Value.Flag  'Spremosi flag v specifičnem primeru
                End If

                If MainSettObject.Settings.Item(KeySetting).DecodeText = DefaultFlag Then

                    ' Zamenaja vrednosti na registrih v pravo stanje, glede na vrednost privzetega limita, ki je odvisna od izbrane vrednosti na "Kvaliteta"
                    MainSettObject.Settings.Item(KeySetting).Reg("1").New_ValueHex = Left(iteratorValue.Value.ValueHex(IndexOfLimit), 4)
                    If MainSettObject.Settings.Item(KeySetting).NumOfReg = 2 Then
                        MainSettObject.Settings.Item(KeySetting).Reg("2").New_ValueHex = Right(iteratorValue.Value.ValueHex(IndexOfLimit), 4)
                    End If
                    ' Recomputes the shown text from the new register values.
                    MainSettObject.Settings.Item(KeySetting).GetText(KeySetting, MainSettObject)

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Nastavlja ali briše (0) vrednost v registru na željenem mestu. 
    ''' </summary>
    ''' <param name="SettingKey"></param>
    ''' <param name="MainSettObject"></param>
    ''' <param name="Action">Akcija je lahko Action 1 ali Action 2.</param>
    ''' <remarks></remarks>
    Public Sub SetBitRegistry(ByVal SettingKey As String,
                              ByRef MainSettObject As ObjMainSettings,
                              ByVal Action As String)
        ' The target is the setting named by Action1_Flag, or the one named by Action2_Flag when
        ' this action is the setting's Action2.
        Dim ChangedSetting As String = MainSettObject.Settings.Item(SettingKey).Action1_Flag

        If MainSettObject.Settings.Item(SettingKey).Action2 = Action Then
            ChangedSetting = MainSettObject.Settings.Item(SettingKey).Action2_Flag
        End If

        Dim NewValue As Short = MainSettObject.Settings.Item(SettingKey).Reg.Item("1").New_ValueDec
        ' The bit position is DecodeReg without its first four characters, so a six-character
        ' DecodeReg ending in "12" gives bit 12. CType to Short throws if that rest is not a
        ' number.
        Dim Position As Short = CType(Right(MainSettObject.Settings.Item(SettingKey).DecodeReg, MainSettObject.Settings.Item(SettingKey).DecodeReg.Length - 4), Short)

        With MainSettObject.Settings.Item(ChangedSetting).Reg.Item("1")
            ' Sets or clears bit Position in register 1 of the target, following this setting's
            ' register value.
            Funkcije.VkljuciBit(.New_ValueDec, Position, NewValue)
        End With

    End Sub

    ''' <summary>
    ''' Kontrola vrednostih vnešenih v text-box polje, Izračun vrednosi v Novo_ValueDec
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <param name="Key"></param>
    ''' <param name="MainSettObject"></param>
    ''' <returns>Vrednost je vrnjena preko spremenljivke "Value"</returns>
    ''' <remarks></remarks>
    Public Function ValidateTextEntry(ByRef Value As String,
                                      ByVal Key As String,
                                      ByRef MainSettObject As ObjMainSettings) As Boolean

        ' Value is ByRef and may come back changed: padded with spaces, a special text replaced by
        ' "0", or reformatted. Most False returns follow a message shown here.
        If MainSettObject.Settings.Item(Key).DecodeReg = "Str" Then
            'Pri alfa-numeričnih stringih preveri, če vsebujejo nedovoljene znake
            If MainSettObject.Settings.Item(Key).DecMest > 0 AndAlso
                InvalidCharacters(Value) Then
                Errors.MsgNapacenVnos_NedovoljeniZnaki()
                Return False
            End If

            'Aparat je nesposoben obravnavati startnega ali končnega presledka, zato jih bomo
            'vedno sami avtomatsko dodajali, če je slučajno na to pozabljeno
            If MainSettObject.Settings.Item(Key).DecMest < 2 Then
                ' Pads to Max characters, so with Max 16, "Meter" gains 11 spaces.
                Value = Value & Space(CType(MainSettObject.Settings.Item(Key).Max - Value.Length, Integer))
            End If
        Else
            Dim Min_Fmt, Max_Fmt, Min_BD, Max_BD As Double
            Select Case MainSettObject.Settings.Item(Key).DecodeText
                Case "ExpInt/10", "ExpInt/1000"
                    ' Exponent formats take Min and Max from the setting as they are, formatted to
                    ' DecMest, without DeCodeSimpleSettings.
                    Min_Fmt = CType(Funkcije.Fmt(MainSettObject.Settings.Item(Key).Min, MainSettObject.Settings.Item(Key).DecMest), Double)
                    Max_Fmt = CType(Funkcije.Fmt(MainSettObject.Settings.Item(Key).Max, MainSettObject.Settings.Item(Key).DecMest), Double)

                    If Not Funkcije.Preveri_Min_Max(Value, Min_Fmt, Max_Fmt, MainSettObject.Settings.Item(Key).DecMest, "") Then
                        Errors.MsgNapacenVnos_MinMax(Min_Fmt, Max_Fmt, MainSettObject.Settings.Item(Key).DecMest)
                        Return False
                    End If
                Case "AddressIP"
                    If Not PreveriIP_Address(Value, True) Then
                        Errors.MsgNapacenVnos()
                        Return False
                    End If
                Case Else
                    'NIKOLI ne smem postaviti vrednosti min in max decimalk za vrednosti v EEPROM in ne deliti z delilniki, 
                    'ker je kasneje v kodi pri vnosu vedno kot argument klicana vrednost brez prisotnih decimalk v obliki Double
                    'Funkcije, ktere na podlagi vrednosti v EEPROM in EEPROM brez decimalk delajo nadaljne arhimetične operacije
                    'predpostvljajo, da imajo Double obliko.
                    'Uporabi se funkcija Fmt, ker ima ta vgrajeno možnost zaokroževanja.


                    Min_BD = Funkcije.Fmt(DecodeSettMeas.DeCodeSimpleSettings(MainSettObject.Settings.Item(Key).Min, Key, MainSettObject, True), MainSettObject.Settings.Item(Key).DecMest)
                    Max_BD = Funkcije.Fmt(DecodeSettMeas.DeCodeSimpleSettings(MainSettObject.Settings.Item(Key).Max, Key, MainSettObject, True), MainSettObject.Settings.Item(Key).DecMest)

                    ' These text-to-"0" replacements come before the range check, so "0" is the
                    ' value that gets checked.
                    If MainSettObject.Settings.Item(Key).DecodeText = "Reg/100_Dis" _
                        AndAlso Value = xb_Deklaracije.ResLang.GetString("Res25_Disabled") Then
                        'Posebna obravanva za primer ko se vnaša tekstovne vrednosti, ki ustrezajo določenim kodam
                        Value = "0"
                    End If

                    If MainSettObject.Settings.Item(Key).DecodeText = "Reg_NoRec" _
                        AndAlso Value = xb_Deklaracije.ResLang.GetString("Res32_NoRecording") Then
                        'Posebna obravanva za primer ko se vnaša tekstovne vrednosti, ki ustrezajo določenim kodam
                        Value = "0"
                    End If

                    If MainSettObject.Settings.Item(Key).DecodeText = "Reg_Null0" _
                        AndAlso Value = "" Then
                        'Posebna obravanva za primer ko se vrednost prazno ustvari, kot "0"
                        Value = "0"
                    End If

                    If Not Funkcije.Preveri_Min_Max(Value, Min_BD, Max_BD, MainSettObject.Settings.Item(Key).DecMest, MainSettObject.Settings.Item(Key).Action1_Flag) Then
                        Errors.MsgNapacenVnos_MinMax(Min_BD, Max_BD, MainSettObject.Settings.Item(Key).DecMest)
                        Return False
                    End If

                    ' Runs after the range check, so only an in-range value is rounded to DecMest
                    ' decimals.
                    If MainSettObject.Settings.Item(Key).DecodeText = "StartCurr4" Or MainSettObject.Settings.Item(Key).DecodeText = "SynVolt4" Then
                        'Dovenel sinhronizacijski tok in napetost se bodo vpisovala eksplicitno
                        Value = Funkcije.Fmt(CDbl(Value), MainSettObject.Settings.Item(Key).DecMest)
                    End If
            End Select
        End If

        'Dodatne kontrole in ukrepi
        If Key = "K_Adr_Mod" Then SetCOM2_Address(CShort(Value), Key, MainSettObject)

        ' Each of these keys returns the result of its own check, so none of the later checks
        ' apply to it.
        If Key = "K_Port_IP" Then
            Return CheckReservedIP_Ports(CInt(Value))
        End If

        If Key = "C_V_Prim" Then
            Return Funkcije.Preveri_Upr(Value, MainSettObject.Settings.Item(Key).DecMest)
        End If

        If Key = "C_A_Sec" Or Key = "C_A_Sec_Aux" Then
            Return Funkcije.Preveri_Upr(Value, MainSettObject.Settings.Item(Key).DecMest)
        End If

        ' On MI7140 devices the secondary voltage and the primary current use other checks, and
        ' C_A_Prim_Aux is checked only on other devices.
        If xb_Deklaracije.MySMA.Devices(MainSettObject.Info.DeviceTypeOM).Gama = "MI7140" Then
            'Naprava je gama starejšega tipa, ki ima nekaj vrednosti v različnem decimalnem mestu 
            If Key = "C_V_Sec" Then
                Return Funkcije.Preveri_Usek(Value)
            End If

            If Key = "C_A_Prim" Then
                ' The calibration value is divided by 10 and rounded by CShort, halves to even: 50
                ' gives 5, 55 gives 6, and 45 gives 4.
                Return Funkcije.Preveri_Ipr(Value, CShort(MainSettObject.Settings.Item("I_A_Calib").Reg.Item("1").New_ValueDec / 10))
            End If
        Else
            If Key = "C_V_Sec" Then
                Return Funkcije.Preveri_Upr(Value, MainSettObject.Settings.Item(Key).DecMest)
            End If
            If Key = "C_A_Prim" Or Key = "C_A_Prim_Aux" Then
                Return Funkcije.Preveri_Upr(Value, MainSettObject.Settings.Item(Key).DecMest)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' V primeru spremembe COM Address preko hitrih nastavitev naprave tipa 008, je potrebno popraviti sicer glavne alarme oz. Serijo
    ''' </summary>
    ''' <param name="NewValue">Nova vrednost propercionalna celi število</param>
    ''' <param name="Key">Settings key</param>
    ''' <param name="MainSettObject">Initivani objekt z nastavitvami, merjenimi in izračunimi vrednosti</param>
    ''' <remarks></remarks>
    Public Sub SetCOM2_Address(ByVal NewValue As Short,
                               ByVal Key As String,
                               ByRef MainSettObject As ObjMainSettings)

        ' Compares with the device's actual value of Key, not the new one. COM2 addresses follow
        ' only while they equal the old device address: old 1 and new 5 moves a COM2 address of 1
        ' to 5 and leaves 3 alone.
        Dim OldValue As Short = MainSettObject.Settings.Item(Key).Reg.Item("1").Actual_ValueDec

        'Vrednost se spremeni v primeru, ko je naslov COM2 enak, kot naslov napravee
        If MainSettObject.IO_Types.ContainsKey("COM2") Then
            If MainSettObject.Settings.ContainsKey("O_3_Comm2") AndAlso
                MainSettObject.Settings("O_3_Comm2").Reg.ContainsKey("1") AndAlso
                MainSettObject.Settings("O_3_Comm2").Reg.Item("1").Actual_ValueDec = OldValue Then
                MainSettObject.Settings("O_3_Comm2").Reg("1").New_ValueDec = CStr(NewValue)
            End If
            If MainSettObject.Settings.ContainsKey("O_4_Comm2") AndAlso
                MainSettObject.Settings("O_4_Comm2").Reg.ContainsKey("1") AndAlso
                MainSettObject.Settings("O_4_Comm2").Reg.Item("1").Actual_ValueDec = OldValue Then
                MainSettObject.Settings("O_4_Comm2").Reg("1").New_ValueDec = CStr(NewValue)
            End If
        End If
        'Vrednost se spremeni v primeru, ko je naslov COM2 enak, kot naslov napravee
        If MainSettObject.IO_Types.ContainsKey("SyncInputCom2") AndAlso
            MainSettObject.Settings.ContainsKey("S_Comm2") AndAlso
            MainSettObject.Settings("S_Comm2").Reg.ContainsKey("1") AndAlso
            MainSettObject.Settings("S_Comm2").Reg.Item("1").Actual_ValueDec = OldValue Then
            MainSettObject.Settings("S_Comm2").Reg("1").New_ValueDec = CStr(NewValue)
        End If
    End Sub

    ''' <summary>
    ''' V odvisnosti od izbora komunikacije na drugem komnikacijskem kanalu,
    ''' se nastavi vhod sinhro-impulza, glede na izbrano funkcijo tega vhoda.
    ''' </summary>
    ''' <param name="NewValue">New value on register</param>
    ''' <param name="MainSettObject">Objekt nastavitev.</param>
    ''' <param name="RefreshTree">Podatek o tem, ali je potrebno obnoviti nastavitveno drevo.</param>
    ''' <remarks></remarks>
    Public Sub ConfigDecodeComm2SlotC(ByVal NewValue As Short,
                                      ByVal MainSettObject As ObjMainSettings,
                                      ByVal RefreshTree As Boolean)

        ' Register value 1 selects the Comm7C decoding of S_Comm2, and any other value selects
        ' Comm7.
        If NewValue = 1 Then
            MainSettObject.Settings("S_Comm2").DecodeText = "Comm7C"
        Else
            MainSettObject.Settings("S_Comm2").DecodeText = "Comm7"
        End If

        If RefreshTree Then frmNastavitve.SettingGridRefresh()
    End Sub

    ''' <summary>
    ''' Za vsak vhod/izhod v seznamu določi tip modula, nastavi vidnost pripadajočih vej drevesa,
    ''' nastavitev in parametrov ter omejitve povezanih nastavitev.
    ''' </summary>
    ''' <param name="Key"></param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigInputsOutputs(ByVal Key As String,
                                   ByRef MainSettObject As ObjMainSettings,
                                   ByVal RefreshTree As Boolean)

        Dim RegValue As Integer

        RegValue = CInt(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec)
        ' 65535 becomes 0 before any lookup, so InputOutputType returns NoModule for it and every
        ' test after this point sees 0.
        If RegValue = 65535 Then RegValue = 0 'Opacen = 0
        ' The slot is the last two characters of Key. A numeric suffix such as "03" becomes "3";
        ' any other suffix keeps only its last character, so "_C" becomes "C".
        Dim Slot As String = Right(Key, 2)

        Dim Rele_72_73_Visible As Boolean = False
        Dim slotNo As String

        If IsNumeric(Slot) Then
            slotNo = CStr(CShort(Slot))
        Else
            slotNo = Right(Slot, 1)
        End If

        Dim GrpInOut As String = InputOutputType(RegValue, slotNo)
        'Ta podatek potrebuje, ko se prenašajo nastavitve na postavnitev naprave, kjer se določijo kateri vhodi/ izhodi so še na voljo v programu
        MainSettObject.IO_Types.AddItem(slotNo, New ComboItem(RegValue, GrpInOut))

        For Each iteratorPortModuleType As KeyValuePair(Of String, ComboItem) In MainSettObject.IO_Types.Items
            ' 17 and 18 are the codes InputOutputType names COM2 on numeric slots. Any slot
            ' holding one sets bit 1 of Max on the push-link settings.
            If iteratorPortModuleType.Value.Key = 17 Or iteratorPortModuleType.Value.Key = 18 Then
                Rele_72_73_Visible = True
            End If
        Next

        'Drawing Tree_
        For Each iteratorTree As KeyValuePair(Of String, objSettingTreeNodes) In MainSettObject.Tree.Items
            ' Extend_ nodes of this slot are hidden first, so a module changed away from Extender
            ' leaves none of them showing.
            If iteratorTree.Value.Relative = "IOmodule_" & Slot And iteratorTree.Key Like "Extend_*" Then
                iteratorTree.Value.Visible = False
            End If
            '17.8.2011 Nastavi se Vidnost in Text modula, ki pripada priključnim sponkam.
            If iteratorTree.Value.ConfigKey = Key Then

                'Nastavitev vidnosti vhodno/ izhodnega modula
                If DecodeSettMeas.Decode_Bit(iteratorTree.Value.ConfigValue, CType(RegValue, Short), CType(RegValue, Short)) Then
                    iteratorTree.Value.Visible = True
                Else
                    iteratorTree.Value.Visible = False
                End If

                ' The node text is built from the type name, so every name InputOutputType returns
                ' needs a "Res81_IO_" resource entry. For example, slot 3 with a relay shows "[3]
                ' " followed by the text of Res81_IO_RelayOutput.
                iteratorTree.Value.Text = "[" & slotNo & "] " & xb_Deklaracije.ResLang.GetString("Res81_IO_" & GrpInOut)
            End If
        Next

        'Drawing Settings_
        For Each iteratorSetting As KeyValuePair(Of String, objSetting) In MainSettObject.Settings

            'Nastavitev vidnosti v prvem parametru
            If iteratorSetting.Value.Action1 = Key Then
                If DecodeSettMeas.Decode_Bit(iteratorSetting.Value.Action1_Flag, CType(RegValue, Short), CType(RegValue, Short)) Then
                    EnableSetting(iteratorSetting.Key, MainSettObject, True, True, True)
                Else
                    EnableSetting(iteratorSetting.Key, MainSettObject, False, False, True)
                End If
            End If

            If iteratorSetting.Value.DecodeText = "ccb_PushLnk1" Or
               iteratorSetting.Value.DecodeText = "ccb_PushLnk2" Then
                '@ExpLink @ImpLink
                If Rele_72_73_Visible Then
                    VkljuciBit(iteratorSetting.Value.Max, 1, 1)
                Else
                    VkljuciBit(iteratorSetting.Value.Max, 1, 0)
                End If
            End If

            'Osvezevanje struktrure, dajanje pravilnega teksta
            If RefreshTree Then

                ' Runs with RefreshTree False, so the tree is refreshed once at the end and not
                ' once per setting. ConfigExtender also leaves at once unless its Action1 setting
                ' holds 20.
                If GrpInOut = "Extender" And iteratorSetting.Value.Action2 = "Cfg_Extdr" Then
                    ConfigExtender(iteratorSetting.Key, MainSettObject, False)
                End If

            End If

            'Beleženje vhodov in števcev
            If iteratorSetting.Value.DecodeText = "EnCounter7" Then
                If Left(iteratorSetting.Key, 4) = "E_En" Then
                    If IsNumeric(slotNo) Then
                        '@ExpEn @ExpPulses @ImpEn @ImpPulses 
                        If GrpInOut = "DigitalInput" Or GrpInOut = "PulseInput" Then
                            'Beleženje vhodov
                            VkljuciBit(iteratorSetting.Value.Max, CType(slotNo, Double) + 15, 1)
                        Else
                            'Stekti vhodi ostanejo brez omogočanja beleženja
                            VkljuciBit(iteratorSetting.Value.Max, CType(slotNo, Double) + 15, 0)
                        End If
                    End If
                End If
            End If

        Next


        'Drawing Proc100 ParametersP100_
        For Each iteratorParamP100 As KeyValuePair(Of String, sctParamP100) In MainSettObject.Proc100.Params
            If iteratorParamP100.Value.Action = Key Then
                If DecodeSettMeas.Decode_Bit(iteratorParamP100.Value.Flag, CType(RegValue, Short), CType(RegValue, Short)) Then
                    iteratorParamP100.Value.Enabled = True
                Else
                    iteratorParamP100.Value.Enabled = False
                End If
            End If
        Next

        ' A pulse or relay output stops its O_WD signal setting from being saved, and a watchdog
        ' output stops its O_Al one. Nothing in this method sets SaveToFile back to True.
        Select Case GrpInOut
            Case "PulseOutput"
                If MainSettObject.Settings.ContainsKey("O_WD" & slotNo & "_Sig") Then
                    MainSettObject.Settings.Item("O_WD" & slotNo & "_Sig").SaveToFile = False
                End If
            Case "RelayOutput"
                If MainSettObject.Settings.ContainsKey("O_WD" & slotNo & "_Sig") Then
                    MainSettObject.Settings.Item("O_WD" & slotNo & "_Sig").SaveToFile = False
                End If
            Case "WatchdogOutput"
                If MainSettObject.Settings.ContainsKey("O_Al" & slotNo & "_Sig") Then
                    MainSettObject.Settings.Item("O_Al" & slotNo & "_Sig").SaveToFile = False
                End If
            Case "AnalogueInput"
                'Definiranje tipov analognih vhodov
                ConfigAnalogueInput(CType(slotNo, Short), MainSettObject, False)
        End Select

        If MainSettObject.Settings.ContainsKey("KP_Time_Sync") Then
            'Stanje za čas sync na serijskih vrat in COM #2
            Dim NewMax As Long = CType(MainSettObject.Settings.Item("KP_Time_Sync").Max, Long)
            'Privzeta vrednost je OFF to je 0
            VkljuciBit(NewMax, 2, 0)
            ' Bit 2 is cleared first, so removing the COM2 module also removes the option.
            If MainSettObject.IO_Types.ContainsKey("COM2") Then
                VkljuciBit(NewMax, 2, 1)
            End If
            MainSettObject.Settings.Item("KP_Time_Sync").Max = NewMax
        End If

        If MainSettObject.Settings.ContainsKey("S_TimeSync") Then
            Dim NewMax1 As Long = CType(MainSettObject.Settings.Item("S_TimeSync").Max, Long)
            Dim newValue As Byte = 0
            If MainSettObject.IO_Types.ContainsKey("SyncInputCom2") Then
                ' Bit 2 of S_TimeSync Max is set only when slot C holds code 7, SyncInputCom2;
                ' otherwise it is cleared.
                If MainSettObject.IO_Types.Items("C").Key = 7 Then
                    'Tip C modula  -  SyncInputCom2
                    newValue = 1
                End If
            End If
            VkljuciBit(NewMax1, 2, newValue)
            MainSettObject.Settings.Item("S_TimeSync").Max = NewMax1
        End If

        If MainSettObject.Settings.ContainsKey("E_Tarif7") Then
            'Posebna kompleksna obravnava!
            Dim NewMax As Long = CType(MainSettObject.Settings.Item("E_Tarif7").Max, Long)
            ' Bit 0 of E_Tarif7 Max follows the presence of a tariff input, and bit 5 follows the
            ' presence of the TC_Seas1 setting.
            If MainSettObject.IO_Types.ContainsKey("TarifInput") Then
                VkljuciBit(NewMax, 0, 1)
            Else
                VkljuciBit(NewMax, 0, 0)
            End If
            If MainSettObject.Settings.ContainsKey("TC_Seas1") Then
                VkljuciBit(NewMax, 5, 1)
            Else
                VkljuciBit(NewMax, 5, 0)
            End If
            MainSettObject.Settings.Item("E_Tarif7").Max = NewMax
        End If

        'Osvezi prikaz izhodov in dodatnih vhodov
        Dim NewKey As String = MainSettObject.Settings.Item(Key).ActionCode1
        If (RefreshTree And Not NewKey = "") Then
            Dim OutputValueD As Short
            Select Case RegValue
                Case 6, 17, 18, 20
                    OutputValueD = 0

                Case 15
                    OutputValueD = 7

                Case Else
                    OutputValueD = RegValue

            End Select

            MainSettObject.Settings(NewKey).Reg.Item("1").New_ValueDec = OutputValueD

            frmNastavitve.SettingGridRefresh()

            ConfigInputsOutputs(NewKey, MainSettObject, RefreshTree)
        End If

        If RefreshTree Then MainSettObject.TreeRefreshNodes()
    End Sub

    ''' <summary>
    ''' Določi nov tip priklopa na Io, glede na prebrano vrednost:
    ''' </summary>
    ''' <param name="RegValue">Temeljna vrednost registra.</param>
    ''' <param name="ModulNo">Oznaka modula (številka ali črka slota).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InputOutputType(ByVal RegValue As Integer, ByVal ModulNo As String) As String
        ' Numeric and letter slots use separate code tables, so 7 is RelayOutput on a numeric slot
        ' but SyncInputCom2 on a letter slot. Any unlisted code gives NoModule. The returned names
        ' are compared literally in ConfigInputsOutputs and used in resource keys there.
        If IsNumeric(ModulNo) Then

            Select Case RegValue
                Case 1, 2
                    Return "AnalogueOutput"

                Case 4, 12
                    Return "PulseOutput"

                Case 5
                    Return "TarifInput"

                Case 6, 7
                    Return "RelayOutput"

                Case 3, 8, 13, 14, 21
                    Return "AnalogueOutput"

                Case 9
                    Return "AnalogueInput"

                Case 10
                    Return "DigitalInput"

                Case 17, 18
                    Return "COM2"

                Case 20
                    'Vhodno izhodni modul, ki na miQ-u predstavlja ekastenrer
                    Return "Extender"

                Case 11
                    'Števni vhodni impulzi s različnimi tehnološkimi vezji
                    Return "PulseInput"

                Case 15
                    'Watch dog izhod
                    Return "WatchdogOutput"

                Case Else
                    Return "NoModule"
            End Select

        Else

            Select Case RegValue
                Case 1
                    Return "DigitalInput_8"

                Case 2
                    Return "RelayOutput_8"

                Case 5
                    Return "AnalogueOutput_4"

                Case 7
                    Return "SyncInputCom2"

                Case Else
                    Return "NoModule"
            End Select

        End If

    End Function

    ''' <summary>
    ''' Nastavitve analognega vhoda na izbranem izhodu, kadar je izhod konfiguriran kot analogni vhod.
    ''' </summary>
    ''' <param name="Izhod">Številka izhoda. Številska vrednost, ki predstavlja analogni vhod.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigAnalogueInput(ByVal Izhod As Short,
                                   ByRef MainSettObject As ObjMainSettings,
                                   ByVal RefreshTree As Boolean)
        ' With On Error Resume Next a failing statement is skipped and the next one runs, so an
        ' absent setting does not stop this method.
        On Error Resume Next

        'Naprej se nadaljuje samo v primeru vrednosti 9 "Analogue input"
        If CDbl(MainSettObject.Settings.Item("I_Out_" & Format(Izhod, "00")).Reg.Item("1").New_ValueDec) <> 9 Then
            Exit Sub
        End If

        Dim PreviousCfg As Byte
        Dim PreviousCfgIndex As Byte = 0
        ' ActionCode1 of the type setting names the paired input's type setting. When it is empty,
        ' this input has no pair and the pair steps are skipped.
        Dim RealCfgCodeNextIndex As String = MainSettObject.Settings.Item("O_Ain" & Izhod & "_Type").ActionCode1

        PreviousCfgIndex = 0
        PreviousCfg = 0

        If MainSettObject.Settings.ContainsKey("O_Ain" & Izhod & "_Type") Then
            ' Register counts act as existence flags: 0 means absent or without registers, and
            ' then no copy is made.
            PreviousCfgIndex = CType(MainSettObject.Settings.Item("O_Ain" & Izhod & "_Type").Reg.Count, Byte)
        End If

        If Not RealCfgCodeNextIndex = "" Then
            If MainSettObject.Settings.ContainsKey(RealCfgCodeNextIndex) Then
                PreviousCfg = CType(MainSettObject.Settings.Item(RealCfgCodeNextIndex).Reg.Count, Byte)
            End If

            If PreviousCfgIndex > 0 And PreviousCfg > 0 Then

                'Kaj se je nastavil
                MainSettObject.Settings.Item(RealCfgCodeNextIndex).Reg.Item("1").New_ValueHex = MainSettObject.Settings.Item("O_Ain" & Izhod & "_Type").Reg.Item("1").New_ValueHex
                MainSettObject.Settings.Item(RealCfgCodeNextIndex).GetText(RealCfgCodeNextIndex, MainSettObject)
            End If
        End If

        Dim SelectedCurrentMode As Short = 0
        Dim SelectedTypeOnAin4_ As Short = 0
        If PreviousCfgIndex > 0 Then
            SelectedCurrentMode = CType(MainSettObject.Settings.Item("O_Ain" & Izhod & "_Type").Reg.Item("1").New_ValueDec, Short)
            If MainSettObject.Settings.Item("O_Ain" & Izhod & "_Fun").Reg.Count > 0 Then
                SelectedTypeOnAin4_ = CType(MainSettObject.Settings.Item("O_Ain" & Izhod & "_Fun").Reg.Item("1").New_ValueDec, Short)
            End If
        End If

        ' Only mode 3 shows calibration, both for this input and for the paired input Izhod + 1.
        If SelectedCurrentMode = 3 Then
            EnableSetting("O_Ain" & Izhod & "_Cal", MainSettObject, True, True, True)
            If Not RealCfgCodeNextIndex = "" Then
                EnableSetting("O_Ain" & (Izhod + 1) & "_Cal", MainSettObject, True, True, True)
            End If
        Else
            EnableSetting("O_Ain" & Izhod & "_Cal", MainSettObject, False, False, True)
            If Not RealCfgCodeNextIndex = "" Then
                EnableSetting("O_Ain" & (Izhod + 1) & "_Cal", MainSettObject, False, False, True)
            End If
        End If

        ' The type is read-only when the settings come from a meter.
        MainSettObject.Settings.Item("O_Ain" & Izhod & "_Type").EditEnable = Not MainSettObject.Info.SourceIsMeter

        If RefreshTree Then
            frmNastavitve.SettingGridLoad(frmNastavitve.Tree1.SelectedNode.Tag)
            frmNastavitve.SettingGridRefresh()

            'Definiranje tipov analognih vhodov
            If Not RealCfgCodeNextIndex = "" Then
                ' Runs with RefreshTree False after the type copy, so the compensation rules for
                ' input Izhod + 1 see the copied type.
                ConfigAnalogueInput3V(Izhod, MainSettObject, False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Kompenzacija za Vhod/izhod 1 Analognega vhoda/ izhoda. Potrebno je izvesti določene zamenave in omogočanja za en register naprej.
    ''' </summary>
    ''' <param name="Izhod">Številka izhoda. Številska vrednost, ki predstavlja analogni vhod.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigAnalogueInput3V(ByVal Izhod As Short,
                                     ByRef MainSettObject As ObjMainSettings,
                                     ByVal RefreshTree As Boolean)
        'V primeru, da ni uporabljen kompenziran analogen vhod/izhod ne naredi ničesar.
        If Izhod <> 1 And Izhod <> 3 Then Exit Sub

        'Preveri za prisotnost v napravi
        If CDbl(MainSettObject.Settings.Item("I_Out_" & Format(Izhod, "00")).Reg.Item("1").New_ValueDec) <> 9 Then Exit Sub

        'Če paramter ne obstaja ne naredimo nič.
        If Not MainSettObject.Settings.ContainsKey("O_Ain" & Izhod & "_Type") Then Exit Sub

        If Not MainSettObject.Settings.Item("O_Ain" & Izhod & "_Type").Reg.ContainsKey("1") Then Exit Sub

        Dim ReadTypeAin, ReadCompensationAin As Short

        ReadTypeAin = CType(MainSettObject.Settings.Item("O_Ain" & Izhod & "_Type").Reg.Item("1").New_ValueDec, Short)
        ReadCompensationAin = CType(MainSettObject.Settings.Item("O_Ain" & Izhod & "_Fun").Reg.Item("1").New_ValueDec, Short)

        ' Only inputs 1 and 3 reach this point, and the rules act on inputs 2 and 4. Type 3 with
        ' function 2, 3, 6 or 7 hides both the function and the calibration of the next input.
        ' Type 3 with any other function shows both. Any other type shows the function and hides
        ' the calibration.
        If ReadTypeAin = 3 Then
            Select Case ReadCompensationAin
                Case 2, 3, 6, 7
                    'Dodatne onemogočitve vnosa konfiguracije in kalibracije na naslednjem analognem vhodu
                    EnableSetting("O_Ain" & (Izhod + 1) & "_Fun", MainSettObject, False, False, True)
                    EnableSetting("O_Ain" & (Izhod + 1) & "_Cal", MainSettObject, False, False, True)
                Case Else
                    EnableSetting("O_Ain" & (Izhod + 1) & "_Fun", MainSettObject, True, True, True)
                    EnableSetting("O_Ain" & (Izhod + 1) & "_Cal", MainSettObject, True, True, True)
            End Select
        Else
            EnableSetting("O_Ain" & (Izhod + 1) & "_Fun", MainSettObject, True, True, True)
            EnableSetting("O_Ain" & (Izhod + 1) & "_Cal", MainSettObject, False, False, True)
        End If
    End Sub

    ''' <summary>
    ''' Ob spremembi tipa komunikacije na COM1 nastavi vidnost vej drevesa in nastavitev,
    ''' tip komunikacije ter omejitve povezanih nastavitev.
    ''' </summary>
    ''' <param name="Key">Name of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigCommunication(ByVal Key As String,
                                   ByRef MainSettObject As ObjMainSettings,
                                   ByVal RefreshTree As Boolean)

        Dim RegValueD As Short = CType(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec, Short)
        Dim TypeComm As String = ""
        Dim MaxValue As Long
        Dim Flag As New Dictionary(Of Short, Short)

        'Tree WalkThrough
        For Each iteratorTree As KeyValuePair(Of String, objSettingTreeNodes) In MainSettObject.Tree.Items

            If iteratorTree.Value.ConfigKey = Key Then
                If DecodeSettMeas.Decode_Bit(iteratorTree.Value.ConfigValue, RegValueD, RegValueD) Then
                    iteratorTree.Value.Visible = True
                Else
                    iteratorTree.Value.Visible = False
                End If
            End If
            ' This check follows the ConfigKey check, so on devices with Memory 0 the Push node
            ' stays hidden even when its ConfigValue matches.
            If iteratorTree.Key = "Push" Then
                If xb_Deklaracije.MySMA.Devices(MainSettObject.Info.DeviceTypeOM).Memory = 0 Then
                    iteratorTree.Value.Visible = False
                End If
            End If

        Next

        'Nastavitve in meritve
        For Each iteratorSetting As KeyValuePair(Of String, objSetting) In MainSettObject.Settings
            If iteratorSetting.Value.Action1 = Key Then
                If DecodeSettMeas.Decode_Bit(iteratorSetting.Value.Action1_Flag, RegValueD, RegValueD) Then
                    EnableSetting(iteratorSetting.Key, MainSettObject, True, True, True)
                Else
                    EnableSetting(iteratorSetting.Key, MainSettObject, False, False, True)
                End If
            End If
        Next

        If MainSettObject.Settings.ContainsKey("I_MAC") Then
            MainSettObject.Settings.Item("I_MAC").SaveToFile = False
        End If

        ' These defaults are set before the Select so that the XPort case can override them.
        If MainSettObject.Settings.ContainsKey("K_Adr_IP") Then
            MainSettObject.Settings.Item("K_Adr_IP").DecodeText = "AddressIP"

        End If

        If MainSettObject.Settings.ContainsKey("K_Port_IP") Then
            'Vnos porta
            MainSettObject.Settings.Item("K_Port_IP").DecodeText = "Reg"  'Read standard decimal value
        End If

        If MainSettObject.Settings.ContainsKey("K_Adr_Mod") Then
            MainSettObject.Settings.Item("K_Adr_Mod").EditEnable = True
        End If

        ' Values not listed here leave TypeComm empty, MaxValue 0 and Flag empty. COM1 is then
        ' recorded with an empty type, and the push-link Max bits keep their values.
        Select Case RegValueD 'COM1 configurations
            Case 0, 9
                'Nimamo COM-a

                MaxValue = 1
                ' Each entry maps a bit index to the value that bit gets in Max of every
                ' ccb_PushLnk1 and ccb_PushLnk2 setting; bits not listed keep their value.
                Flag.Add(0, 0)  'Index of bit, bit value 

                Flag.Add(8, 0)
                Flag.Add(9, 0)

                TypeComm = "NoCommunication"

            Case 1, 2, 3
                'Serijska komunikacija RS 232 ali 485

                MaxValue = 3
                Flag.Add(0, 1)

                Flag.Add(8, 0)
                Flag.Add(9, 0)

                TypeComm = "RS"

                ' Serial and USB put these settings in the Comm group, and Ethernet puts them in
                ' Push. Other cases leave the group unchanged.
                If MainSettObject.Settings.ContainsKey("KP_C1_Format") Then
                    MainSettObject.Settings.Item("KP_C1_Format").Group = "Comm"
                End If
                If MainSettObject.Settings.ContainsKey("KP_C1_Resp") Then
                    MainSettObject.Settings.Item("KP_C1_Resp").Group = "Comm"
                End If
                If MainSettObject.Settings.ContainsKey("KP_Time_Sync") Then
                    MainSettObject.Settings.Item("KP_Time_Sync").Group = "Comm"
                End If

                If MainSettObject.Settings.ContainsKey("K_Adr_Mod") Then
                    MainSettObject.Settings.Item("K_Adr_Mod").SaveToFile = False
                End If

            Case 4
                'XPORT
                MaxValue = 1
                Flag.Add(0, 0)  'Index of bit, bit value 

                Flag.Add(8, 0)
                Flag.Add(9, 0)

                TypeComm = "XPort"

                ' Under XPort the IP address and port are read-only and not downloaded. Only the
                ' Ethernet case turns them back on.
                MainSettObject.Settings.Item("K_Adr_IP").DecodeText = "XPORT"
                MainSettObject.Settings.Item("K_Port_IP").DecodeText = "XPORT"

                MainSettObject.Settings.Item("K_Adr_IP").EditEnable = False
                MainSettObject.Settings.Item("K_Adr_IP").Download = False

                MainSettObject.Settings.Item("K_Port_IP").EditEnable = False
                MainSettObject.Settings.Item("K_Port_IP").Download = False

            Case 5, 6, 10
                'Ethernet

                MaxValue = CLng(6 * 256 + 1)
                Flag.Add(0, 1)

                Flag.Add(8, 1)
                Flag.Add(9, 1)

                TypeComm = "EthernetUSB"

                If MainSettObject.Settings.ContainsKey("KP_C1_Format") Then
                    MainSettObject.Settings.Item("KP_C1_Format").Group = "Push"
                End If
                If MainSettObject.Settings.ContainsKey("KP_C1_Resp") Then
                    MainSettObject.Settings.Item("KP_C1_Resp").Group = "Push"
                End If
                If MainSettObject.Settings.ContainsKey("KP_Time_Sync") Then
                    MainSettObject.Settings.Item("KP_Time_Sync").Group = "Push"
                End If

                'Ethernet box IP adress and Port
                MainSettObject.Settings.Item("K_Adr_IP").EditEnable = True
                MainSettObject.Settings.Item("K_Adr_IP").Download = True

                MainSettObject.Settings.Item("K_Port_IP").EditEnable = True
                MainSettObject.Settings.Item("K_Port_IP").Download = True

            Case 7
                'USB
                MaxValue = 1
                Flag.Add(0, 1)

                Flag.Add(8, 0)
                Flag.Add(9, 0)

                TypeComm = "USB"

                If MainSettObject.Settings.ContainsKey("KP_C1_Format") Then
                    MainSettObject.Settings.Item("KP_C1_Format").Group = "Comm"
                End If
                If MainSettObject.Settings.ContainsKey("KP_C1_Resp") Then
                    MainSettObject.Settings.Item("KP_C1_Resp").Group = "Comm"
                End If
                If MainSettObject.Settings.ContainsKey("KP_Time_Sync") Then
                    MainSettObject.Settings.Item("KP_Time_Sync").Group = "Comm"
                End If

                If MainSettObject.Settings.ContainsKey("K_Adr_Mod") Then
                    MainSettObject.Settings.Item("K_Adr_Mod").SaveToFile = False
                End If
        End Select

        'Dodajanje opcije COM1
        MainSettObject.IO_Types.AddItem("COM1", New ComboItem(RegValueD, TypeComm))

        'Stanje za čas sync na serijskih vrat in COM #2
        If MainSettObject.Settings.ContainsKey("KP_Time_Sync") Then
            'Privzeta vrednost je OFF to je 0
            VkljuciBit(MaxValue, 2, 0)
            If MainSettObject.IO_Types.ContainsKey("COM2") Then
                VkljuciBit(MaxValue, 2, 1)
            End If
            MainSettObject.Settings.Item("KP_Time_Sync").Max = MaxValue
        End If

        For Each iteratorSetting2 As KeyValuePair(Of String, objSetting) In MainSettObject.Settings
            'Posebna kompleksna obravnava!
            If iteratorSetting2.Value.DecodeText = "ccb_PushLnk1" Or
                iteratorSetting2.Value.DecodeText = "ccb_PushLnk2" Then
                For Each iteratorDownAdd As KeyValuePair(Of Short, Short) In Flag
                    'Bit pod indexon je potem definiran vklopljen ali izklopljen
                    VkljuciBit(iteratorSetting2.Value.Max, iteratorDownAdd.Key, iteratorDownAdd.Value)
                Next
            End If

            ' Settings tied through Action2 get their visibility here, after the push-link bits.
            ' Settings tied through Action1 were handled in the first pass.
            If iteratorSetting2.Value.Action2 = Key Then
                If DecodeSettMeas.Decode_Bit(iteratorSetting2.Value.Action2_Flag, RegValueD, RegValueD) Then
                    EnableSetting(iteratorSetting2.Key, MainSettObject, True, True, True)
                Else
                    EnableSetting(iteratorSetting2.Key, MainSettObject, False, False, True)
                End If
            End If
        Next


        If MainSettObject.Settings.ContainsKey("S_TimeSync") Then
            MaxValue = CType(MainSettObject.Settings("S_TimeSync").Max, Long)
            Dim newValue As Byte = 0

            ' Only 5 and 10 set bit 1 of S_TimeSync Max; 6, though Ethernet as well, clears it.
            If RegValueD = 5 Or RegValueD = 10 Then
                newValue = 1
            End If

            VkljuciBit(MaxValue, 1, newValue)
            MainSettObject.Settings.Item("S_TimeSync").Max = MaxValue
        End If

        'Osvezi nodes
        If RefreshTree Then
            MainSettObject.TreeRefreshNodes()
        End If

    End Sub

    ''' <summary>
    ''' Ob spremembi tipa razširitvenega modula nastavi vidnost in tekst pripadajočih vej drevesa ter nastavitev.
    ''' </summary>
    ''' <param name="Key">Key of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigExtender(ByVal Key As String, ByRef MainSettObject As ObjMainSettings, ByVal RefreshTree As Boolean)

        Dim RegValue As Short = CType(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec, Short)
        ' The two-character suffix passes through Short and back to String, so "05" becomes "5" in
        ' the node text.
        Dim Slot As String = CType(Right(Key, 2), Short)
        Dim IsExtender As Boolean = True

        ' Proceeds only when the setting named by Action1 holds 20, the Extender code; otherwise
        ' nothing changes.
        If CDbl(MainSettObject.Settings.Item(MainSettObject.Settings.Item(Key).Action1).Reg.Item("1").New_ValueDec) <> 20 Then
            Exit Sub
        End If

        'Tree WalkThrough
        For Each iteratorTree As KeyValuePair(Of String, objSettingTreeNodes) In MainSettObject.Tree.Items
            If iteratorTree.Value.ConfigKey = Key Then
                If DecodeSettMeas.Decode_Bit(iteratorTree.Value.ConfigValue, RegValue, RegValue) Then
                    iteratorTree.Value.Visible = True
                Else
                    iteratorTree.Value.Visible = False
                End If
                iteratorTree.Value.Text = "[" & Slot & "] " & MainSettObject.Settings.Item(Key).Text
            End If
        Next


        For Each iteratorSetting As KeyValuePair(Of String, objSetting) In MainSettObject.Settings
            If iteratorSetting.Value.Action1 = Key Then
                If DecodeSettMeas.Decode_Bit(iteratorSetting.Value.Action1_Flag, RegValue, RegValue) Then
                    EnableSetting(iteratorSetting.Key, MainSettObject, True, IsExtender, IsExtender)
                Else
                    EnableSetting(iteratorSetting.Key, MainSettObject, False, False, IsExtender)
                End If
            End If
        Next

        'Drawing Tree
        If RefreshTree Then
            MainSettObject.TreeRefreshNodes()
        End If
    End Sub

    ''' <summary>
    ''' Ob spremembi vrednosti nastavitve nastavi vidnost nastavitev, ki so od nje odvisne preko Action2.
    ''' </summary>
    ''' <param name="Key">Name of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <remarks></remarks>
    Public Sub ConfigVisible(ByVal Key As String, ByRef MainSettObject As ObjMainSettings)

        Dim ValueControl As Short = 0
        ' An absent Key leaves 0 as the control value, and dependents are still set as for 0.
        If MainSettObject.Settings.ContainsKey(Key) Then
            ValueControl = CType(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec, Short)
        End If


        For Each iteratorSetting As KeyValuePair(Of String, objSetting) In MainSettObject.Settings
            If iteratorSetting.Value.Action2 = Key Then
                If DecodeSettMeas.Decode_Bit(iteratorSetting.Value.Action2_Flag, ValueControl, ValueControl) Then
                    EnableSetting(iteratorSetting.Key, MainSettObject, True, True, True)
                Else
                    EnableSetting(iteratorSetting.Key, MainSettObject, False, False, True)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Ob spremembi DHCP nastavitve omogoči ali onemogoči vnos odvisnih nastavitev in uporabnika opozori.
    ''' </summary>
    ''' <param name="Key">Name of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigDHCP(ByVal Key As String, ByRef MainSettObject As ObjMainSettings, ByVal RefreshTree As Boolean)
        ' Both registers are joined as hex text and compared as text. DHCP counts as selected only
        ' when both render as "0000".
        Dim ValueControl As String = MainSettObject.Settings.Item(Key).Reg("1").New_ValueHex &
                                     MainSettObject.Settings.Item(Key).Reg("2").New_ValueHex

        Dim newY, newX, TargetRow As Integer
        TargetRow = 0
        For Each iteratorSetting As KeyValuePair(Of String, objSetting) In MainSettObject.Settings
            If iteratorSetting.Value.Action2 = Key Then
                If ValueControl = "00000000" Then
                    iteratorSetting.Value.EditEnable = False
                    ' With DHCP the dependent settings become read-only and show DHCP as their
                    ' text.
                    iteratorSetting.Value.Text = "DHCP"
                Else
                    iteratorSetting.Value.EditEnable = True
                    ' The hint appears only when RefreshTree is set, so a load without refresh
                    ' stays silent.
                    If RefreshTree = True Then
                        ' Looks for the grid row whose Tag is the setting key. If none matches,
                        ' the tip is placed at row 0.
                        For Index As Byte = 0 To CByte(frmNastavitve.Grid1.RowCount - 1)
                            If iteratorSetting.Key = frmNastavitve.Grid1.Rows.Item(CInt(Index)).Tag Then
                                TargetRow = CInt(Index)
                            End If
                        Next
                        'Prikažati pripomoček pri vnosu
                        newX = CInt(frmNastavitve.Grid1.GetCellDisplayRectangle(1, TargetRow, True).Left / 3)
                        newY = CInt(frmNastavitve.Grid1.GetCellDisplayRectangle(1, TargetRow, True).Top + ((2 * frmNastavitve.Grid1.Rows.Item(0).Height) / 3))
                        Sound.Beep(800, 15)

                        frmNastavitve.TipInfo.ToolTipIcon = ToolTipIcon.Info
                        frmNastavitve.TipInfo.ToolTipTitle = xb_Deklaracije.MyApp.Name
                        frmNastavitve.TipInfo.Show(xb_Deklaracije.ResLang.GetString("Res99_03_Err_Comm_IP_Gateway"), frmNastavitve.Grid1, newX, newY, 10000)
                        frmNastavitve.TipInfo.Show(xb_Deklaracije.ResLang.GetString("Res99_03_Err_Comm_IP_Gateway"), frmNastavitve.Grid1, newX, newY, 10000)

                    End If
                End If
            End If
        Next

        If RefreshTree = True Then
            frmNastavitve.SettingGridRefresh()
        End If

    End Sub


    ''' <summary>
    ''' Ob spremembi vrednosti nastavitve omogoči ali onemogoči vnos odvisnih nastavitev.
    ''' </summary>
    ''' <param name="Key">Name of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigEnabled(ByVal Key As String, ByRef MainSettObject As ObjMainSettings, ByVal RefreshTree As Boolean)
        ' If the controlling setting is itself read-only, its dependents keep their current state.
        If Not MainSettObject.Settings.Item(Key).EditEnable Then Exit Sub

        Dim ValueControl As Short = CType(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec, Short)

        For Each iteratorSetting As KeyValuePair(Of String, objSetting) In MainSettObject.Settings
            ' Only EditEnable changes; visibility and download stay as they are. A setting tied to
            ' Key through both Action1 and Action2 ends with the Action2 result.
            If iteratorSetting.Value.Action1 = Key Then
                'FlagOnOff It counts as bit.
                If DecodeSettMeas.Decode_Bit(iteratorSetting.Value.Action1_Flag, ValueControl, ValueControl) Then
                    iteratorSetting.Value.EditEnable = True
                Else
                    iteratorSetting.Value.EditEnable = False
                End If
            End If
            If iteratorSetting.Value.Action2 = Key Then
                'FlagOnOff It counts as bit.
                If DecodeSettMeas.Decode_Bit(iteratorSetting.Value.Action2_Flag, ValueControl, ValueControl) Then
                    iteratorSetting.Value.EditEnable = True
                Else
                    iteratorSetting.Value.EditEnable = False
                End If
            End If
        Next

        If RefreshTree = True Then
            frmNastavitve.SettingGridRefresh()
        End If

    End Sub

    ''' <summary>
    ''' Ob spremembi vrednosti nastavitve omogoči vnos odvisnih nastavitev, katerih zastavica ne presega vrednosti.
    ''' </summary>
    ''' <param name="Key">Name of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigEnabled_Decimal(ByVal Key As String, ByRef MainSettObject As ObjMainSettings, ByVal RefreshTree As Boolean)

        ' The control value is the register value plus one, so a dependent is editable when its
        ' flag is at most value + 1. With value 2, flags 0 to 3 are editable and flag 4 is not.
        Dim ValueControl As Short = CType(CType(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec + 1, Double), Short)

        For Each iteratorSetting As KeyValuePair(Of String, objSetting) In MainSettObject.Settings
            If iteratorSetting.Value.Action1 = Key Then
                'ValueControl has to be greater than flag value
                If CType(iteratorSetting.Value.Action1_Flag, Double) <= ValueControl Then
                    iteratorSetting.Value.EditEnable = True
                Else
                    iteratorSetting.Value.EditEnable = False
                End If
            End If
            If iteratorSetting.Value.Action2 = Key Then
                'ValueControl has to be greater than flag value
                If CType(iteratorSetting.Value.Action2_Flag, Double) <= ValueControl Then
                    iteratorSetting.Value.EditEnable = True
                Else
                    iteratorSetting.Value.EditEnable = False
                End If
            End If
        Next

        If RefreshTree = True Then
            frmNastavitve.SettingGridRefresh()
        End If

    End Sub

    ''' <summary>
    ''' Omogoči vnos nastavitve iz Action2, če je nastavitev vklopljena ali ima nastavitev iz Action1_Flag vrednost Action2_Flag.
    ''' </summary>
    ''' <param name="Key">Name of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="RefreshTree">Podatek, ki pove, ali naj se obnovi drevo strukture.</param>
    ''' <remarks></remarks>
    Public Sub ConfigEnabled_OR(ByVal Key As String, ByRef MainSettObject As ObjMainSettings, ByVal RefreshTree As Boolean)
        ' Action1_Flag names a second setting, Action2_Flag the value that setting is compared
        ' with, and Action2 the setting whose EditEnable is set. A failure while evaluating the
        ' condition carries on with the statement that enables it.
        On Error Resume Next

        If CBool(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec) Or
            MainSettObject.Settings.Item(MainSettObject.Settings.Item(Key).Action1_Flag).Reg.Item("1").New_ValueDec = MainSettObject.Settings.Item(Key).Action2_Flag Then

            MainSettObject.Settings.Item(MainSettObject.Settings.Item(Key).Action2).EditEnable = True
        Else
            MainSettObject.Settings.Item(MainSettObject.Settings.Item(Key).Action2).EditEnable = False
        End If


    End Sub

    ''' <summary>
    ''' Enabled,Disabled setting attributes Name, Visible Download and Eeprom depends control Flag
    ''' </summary>
    ''' <param name="Key">Key of the setting, that is subjected to the changes.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <param name="Visible">Da li je vidna nastavitev.</param>
    ''' <param name="DownLoad">Da li se včita nastavitev.</param>
    ''' <param name="SaveToFile">Da li se nastavitev shranjuje.</param>
    ''' <remarks></remarks>
    Public Sub EnableSetting(ByVal Key As String, ByRef MainSettObject As ObjMainSettings, ByVal Visible As Boolean, ByVal DownLoad As Boolean, ByVal SaveToFile As Boolean)
        On Error Resume Next
        ' An unknown key changes nothing.
        If Not MainSettObject.Settings.ContainsKey(Key) Then Exit Sub

        MainSettObject.Settings.Item(Key).Visible = Visible
        MainSettObject.Settings.Item(Key).SaveToFile = SaveToFile
        MainSettObject.Settings.Item(Key).Download = DownLoad

        ' Checked after the assignments, so Reset-group settings are never downloaded or saved,
        ' whatever the arguments.
        If MainSettObject.Settings.Item(Key).Group = "Reset" Then
            'V tem primeru ne shranjuje v datoteko.
            MainSettObject.Settings.Item(Key).SaveToFile = False
            MainSettObject.Settings.Item(Key).Download = False
        End If
    End Sub

    ''' <summary>
    ''' Nastavi enoto, ki je iste vrste za MiQ in PF kot vrednost dobljeno iz naprave ali v limitu
    ''' </summary>
    ''' <param name="Key">Key of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <remarks></remarks>
    Public Sub SetUnit(ByVal Key As String, ByRef MainSettObject As ObjMainSettings)
        Dim RegIndexValue As Short
        ' A numeric register value indexes the combo list of DecodeText to get the unit text.
        ' Other text is stored as the unit itself with key 0. Units are keyed by Action1_Flag.
        If IsNumeric(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec) Then
            RegIndexValue = CShort(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec)
            'Nastavitev samoh enot...
            MainSettObject.Proc100.Units.AddItem(MainSettObject.Settings.Item(Key).Action1_Flag, New ComboItem(RegIndexValue, CStr(xb_Deklaracije.MySMA.ComboSettings.Item(MainSettObject.Settings.Item(Key).DecodeText).Item(RegIndexValue).Text)))
        Else
            MainSettObject.Proc100.Units.AddItem(MainSettObject.Settings.Item(Key).Action1_Flag, New ComboItem(0, MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec))
        End If

        'EDIT (17.7.2012) Določitev temperaturne enote
        For Each ipair In MainSettObject.Proc100.AnalogueInputs
            ' Every analogue input's temperature unit follows the "Temperature" unit, and CByte
            ' limits its key to 0–255. Inputs with PolinomType 2 also take its text.
            ipair.Value.TempUnit = CByte(MainSettObject.Proc100.Units.Items("Temperature").Key)
            'Poimenovanje analognega vhoda glede na izbrano temperaturno enoto.
            If ipair.Value.PolinomType = 2 Then
                MainSettObject.Proc100.Units.Items("AnalogueInput" & ipair.Key).Text = MainSettObject.Proc100.Units.Items("Temperature").Text
            End If
        Next

    End Sub

    ''' <summary>
    ''' Nastavi enoto in smer (uvoz/izvoz) števca energije.
    ''' </summary>
    ''' <param name="Key">Device key name</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <remarks></remarks>
    Public Sub SetUnitCounter(ByVal Key As String, ByRef MainSettObject As ObjMainSettings)
        Dim HighVal As Boolean
        Dim LowVal As Boolean
        Dim GenVal As Boolean
        Dim ConVal As Boolean
        Dim UnitText As String = ""
        Dim DirectionText As String = ""

        Dim DirectionReg As String = ""

        Dim RegIndexValue As Short = CShort(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec)
        ' EnCounter1 keeps direction bits in register 1 and derives the unit index from them: 1 by
        ' default, 2 if bit 7 is set, and 3 if bit 4 is set, with bit 4 winning over bit 7. Other
        ' counters take the index from register 1 and the direction from register 2.
        If MainSettObject.Settings.Item(Key).DecodeText = "EnCounter1" Then
            'Državanje beležnitva, na registru '1'
            DirectionReg = MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueHex
            RegIndexValue = 1

            If DecodeSettMeas.Decode_Bit(DirectionReg, 7, 7) Then
                RegIndexValue = 2
            End If
            If DecodeSettMeas.Decode_Bit(DirectionReg, 4, 4) Then
                RegIndexValue = 3
            End If

        Else
            DirectionReg = MainSettObject.Settings.Item(Key).Reg.Item("2").New_ValueHex
        End If

        'Generator Bit = 0
        GenVal = DecodeSettMeas.Decode_Bit(DirectionReg, 0, 0)
        'Consumer Bit = 1
        ConVal = DecodeSettMeas.Decode_Bit(DirectionReg, 1, 1)
        'Low Bit = 2
        LowVal = DecodeSettMeas.Decode_Bit(DirectionReg, 2, 2)
        'High Bit = 3
        HighVal = DecodeSettMeas.Decode_Bit(DirectionReg, 3, 3)

        'Proverjanje
        Select Case RegIndexValue
            ' Indices in steps of four share one unit and fold to 1, 2 or 3, so 9 becomes 1 and 14
            ' becomes 2. Direction is Exp or Imp only for the exact bit pairs tested, swapped when
            ' InvertImpExp is set. An index outside all cases keeps its raw value with empty unit
            ' text.
            Case 1, 5, 9, 13
                UnitText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Wh")
                If RegIndexValue > 1 Then RegIndexValue = 1
                If GenVal And HighVal And Not (LowVal Or ConVal) Then
                    DirectionText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Exp")
                    If MainSettObject.InvertImpExp Then
                        DirectionText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Imp")
                    End If
                End If
                If ConVal And LowVal And Not (GenVal Or HighVal) Then
                    DirectionText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Imp")
                    If MainSettObject.InvertImpExp Then
                        DirectionText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Exp")
                    End If
                End If
            Case 2, 6, 10, 14
                UnitText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_varh")
                If RegIndexValue > 2 Then RegIndexValue = 2
                If GenVal And ConVal And Not (LowVal Or HighVal) Then
                    DirectionText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Exp")
                    If MainSettObject.InvertImpExp Then
                        DirectionText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Imp")
                    End If
                End If
                If HighVal And LowVal And Not (GenVal Or ConVal) Then
                    DirectionText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Imp")
                    If MainSettObject.InvertImpExp Then
                        DirectionText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Exp")
                    End If
                End If
            Case 3, 7, 11, 15
                UnitText = xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_VAh")
                If RegIndexValue > 3 Then RegIndexValue = 3
                DirectionText = ""
            ' Pulse inputs 16 to 19 become 1 to 4, so 17 shows "#2".
            Case 16, 17, 18, 19
                UnitText = xb_Deklaracije.ResLang.GetString("Res36_Energy_PulseShort")
                RegIndexValue -= 15
                DirectionText = "#" & RegIndexValue
        End Select

        'Nastavitev samo enot...
        MainSettObject.Proc100.Units.AddItem("EnCnt00", New ComboItem(0, xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Wh")))
        ' EnCnt00 always gets Wh with index 0, whatever this counter holds.
        MainSettObject.Proc100.Units.AddItem(MainSettObject.Settings.Item(Key).Action1_Flag, New ComboItem(RegIndexValue, UnitText))
        'Nastavitev enote smeri

        MainSettObject.Proc100.Units.AddItem("ImpExp" & MainSettObject.Settings.Item(Key).Action1_Flag, New ComboItem(RegIndexValue, DirectionText))

    End Sub

    ''' <summary>
    ''' Preveri, ali so izbrane meritve podprte v izbrani vezavi, in uporabnika opozori na nepodprte.
    ''' </summary>
    ''' <param name="Key">Name of the setting.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <remarks></remarks>
    Public Sub CheckSupportedMeasurements(ByVal Key As String, ByRef MainSettObject As ObjMainSettings)
        On Error Resume Next
        Dim RegValue As Short 'GroupMeasured
        Dim Count As Byte
        Dim Dic_key As String

        Dim Histogr As New Dictionary(Of String, String)
        Dim msg As String = ""

        'tipologija group merjena
        RegValue = CShort(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec)
        For Each nastavitev As KeyValuePair(Of String, objSetting) In MainSettObject.Settings
            ' Only settings that are visible, downloaded and marked CheckConnection, with text
            ' other than empty or "-", are checked.
            If nastavitev.Value.Visible And nastavitev.Value.Download And nastavitev.Value.CheckConnection And
                Not (nastavitev.Value.Text = "" Or nastavitev.Value.Text = "-") Then
                'lcd je večregistrka meritev
                If nastavitev.Value.Name Like "LCD_C?" Then
                    ' LCD_C? names hold three measurement codes, one per register; all other
                    ' settings hold one.
                    Count = 3
                Else
                    Count = 1
                End If

                'Pregled vseh pripadajočih registrov
                For RegIndex = 1 To Count
                    Dic_key = nastavitev.Value.Reg.Item(CStr(RegIndex)).New_ValueDec
                    DecodeSettMeas.HarmonicNumber(Dic_key)

                    If Not MainSettObject.Proc100.IsMeasurementInConnection(CType(Dic_key, Short), RegValue) Then
                        ' Unsupported short names are gathered per setting Group, separated by
                        ' commas, and each group gives one message line.
                        If Histogr.ContainsKey(nastavitev.Value.Group) Then
                            Histogr(nastavitev.Value.Group) = Histogr(nastavitev.Value.Group) &
                                ", " &
                                MainSettObject.Proc100.Params.Item(Dic_key).ShortName
                        Else
                            Histogr.Add(nastavitev.Value.Group, MainSettObject.Proc100.Params.Item(Dic_key).ShortName)
                        End If
                    End If
                Next
            End If
        Next

        'Prestavitev na default vrednost v kolikor je na napravi ni mogoče možnosti nastavitve
        If MainSettObject.Settings.ContainsKey("Q_Connect") Then
            ' This runs before the message check, so Q_Connect is reset even when every
            ' measurement is supported. Connection 2 or 4 forces "1" and locks it, 1 forces "0"
            ' and locks it, and any other value forces "0" and leaves it editable.
            If RegValue = 2 Or RegValue = 4 Then
                MainSettObject.Settings.Item("Q_Connect").ValueHex = "1"
                MainSettObject.Settings.Item("Q_Connect").EditEnable = False
            Else
                MainSettObject.Settings.Item("Q_Connect").ValueHex = "0"
                If RegValue = 1 Then
                    MainSettObject.Settings.Item("Q_Connect").EditEnable = False
                Else
                    MainSettObject.Settings.Item("Q_Connect").EditEnable = True
                End If
            End If
        End If

        For Each item As KeyValuePair(Of String, String) In Histogr
            'Create Message
            msg = msg & xb_Deklaracije.MySMA.SettNodes.Item(item.Key).Text & ": " & item.Value & vbCrLf
        Next

        If msg = "" Then Exit Sub

        'Msg status
        msg = xb_Deklaracije.ResLang.GetString("Res99_04_Err_Conn1") & vbCr & vbCr & xb_Deklaracije.ResLang.GetString("Res99_04_Err_Conn2") & vbCr & vbCr & msg

        Dim newY, newX As Integer
        ' Placed at the current cell's row, with the same offsets as the DHCP hint.
        newX = CInt(frmNastavitve.Grid1.GetCellDisplayRectangle(1, frmNastavitve.Grid1.CurrentCell.RowIndex, True).Left / 3)
        newY = CInt(frmNastavitve.Grid1.GetCellDisplayRectangle(1, frmNastavitve.Grid1.CurrentCell.RowIndex, True).Top + ((2 * frmNastavitve.Grid1.Rows.Item(0).Height) / 3))
        Sound.Beep(800, 15)

        frmNastavitve.TipInfo.ToolTipIcon = ToolTipIcon.Info
        frmNastavitve.TipInfo.ToolTipTitle = xb_Deklaracije.MyApp.Name
        frmNastavitve.TipInfo.Show(msg, frmNastavitve.Grid1, newX, newY, 10000)
        frmNastavitve.TipInfo.Show(msg, frmNastavitve.Grid1, newX, newY, 10000)

    End Sub

    ''' <summary>
    ''' Preveri, ali je meritev, ki je vklopljena, tudi prikazana na LCD, in uporabnika opozori.
    ''' </summary>
    ''' <param name="Key">Name of the setting on the base of which we read depends.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <remarks></remarks>
    Public Sub CheckSupportOnLCD(ByVal Key As String, ByRef MainSettObject As ObjMainSettings)
        On Error Resume Next
        Dim RegValue As Byte
        Dim newY, newX As Integer
        Dim msg As String

        ' Warns only when the measurement goes from 0 on the device to enabled in the new value.
        If CDbl(MainSettObject.Settings.Item(Key).Reg.Item("1").Actual_ValueDec) = 0 AndAlso
            CDbl(MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec) > 0 Then
            ' The last two characters of Action1_Flag give the 1-based LCD position, and position
            ' minus one is tested. So "07" tests bit 6 of LCD_Params as read from the device, and
            ' the warning shows when that bit is clear.
            RegValue = CType(Right(MainSettObject.Settings.Item(Key).Action1_Flag, 2), Byte)

            If DecodeSettMeas.Decode_Bit(MainSettObject.Settings.Item("LCD_Params").Reg.Item("1").Actual_ValueHex, CType(RegValue - 1, Short), CType(RegValue - 1, Short)) = 0 Then
                msg = xb_Deklaracije.ResLang.GetString("Res99_04_Err_CheckLCD")

                newX = CInt(frmNastavitve.Grid1.GetCellDisplayRectangle(1, frmNastavitve.Grid1.CurrentCell.RowIndex, True).Left / 3)
                newY = CInt(frmNastavitve.Grid1.GetCellDisplayRectangle(1, frmNastavitve.Grid1.CurrentCell.RowIndex, True).Top + ((2 * frmNastavitve.Grid1.Rows.Item(0).Height) / 3))

                Sound.Beep(800, 15)

                frmNastavitve.TipInfo.ToolTipIcon = ToolTipIcon.Info
                frmNastavitve.TipInfo.ToolTipTitle = xb_Deklaracije.MyApp.Name
                frmNastavitve.TipInfo.Show(msg, frmNastavitve.Grid1, newX, newY, 10000)
                frmNastavitve.TipInfo.Show(msg, frmNastavitve.Grid1, newX, newY, 10000)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Vrne ime tabele nastavitev glede na tip naprave.
    ''' </summary>
    ''' <param name="File">Podatek ali se tabela določa za datoteko.</param>
    ''' <param name="Flag">Flag value defining the device model.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSettingTableMIQ(ByVal File As Boolean, ByVal Flag As String) As String
        Dim settingFile As String
        ' For files, any non-empty Flag selects MIQ96.
        If File = True Then
            If Flag = "" Then
                settingFile = "MI7140"
            Else
                settingFile = "MIQ96"
            End If
        Else
            ' Val reads the leading number, so "265" and "271" give MIQ96 and "250" gives MI7140.
            ' Text without a leading number gives 0 and MI7140.
            Select Case Val(Flag)
                Case 242, 245, 246, 262, 265, Is >= 270
                    'miQ96
                    settingFile = "MIQ96"
                Case Else
                    settingFile = "MI7140"
            End Select
        End If
        Return settingFile
    End Function

    ''' <summary>
    ''' Ob spremembi vrednosti v tem segmentu prikaže položaj jumperjev.
    ''' </summary>
    ''' <param name="Key">Name of the setting on the base of which we read depends.</param>
    ''' <param name="MainSettObject">Vsebuje objekt z vsemi nastavitvami na napravi.</param>
    ''' <remarks>Change logic of the jumpers.</remarks>
    Public Sub ShowJumperPosition(ByVal Key As String, ByRef MainSettObject As ObjMainSettings)

        ' Action2_Flag names the slot in IO_Types. Only module codes 1 and 2 show a jumper
        ' picture.
        If MainSettObject.IO_Types.Items.Item(MainSettObject.Settings.Item(Key).Action2_Flag).Key = 1 _
            Or MainSettObject.IO_Types.Items.Item(MainSettObject.Settings.Item(Key).Action2_Flag).Key = 2 Then
            'Slot pripada analognemu izhodu
            frmNastavitve.picJumpers.Image = frmNastavitve.imgJumpers.Images("Pos" & (MainSettObject.Settings.Item(Key).Reg.Item("1").New_ValueDec \ 2))
            frmNastavitve.picJumpers.Visible = True
            frmNastavitve.lblJumpers.Visible = True
        Else
            'Vse ostale možnosti
            frmNastavitve.picJumpers.Visible = False
            frmNastavitve.lblJumpers.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Nastavi mejo signalne napetosti glede na vrednost izbrane nastavitve.
    ''' </summary>
    ''' <param name="Key">Name of the setting</param>
    ''' <param name="MainSettObject">Settings object</param>
    ''' <remarks></remarks>
    Public Sub SetSignalVoltageLimit(ByVal Key As String, ByRef MainSettObject As ObjMainSettings)

        ' Without Q_SigV_Odk nothing changes.
        If Not MainSettObject.Settings.ContainsKey("Q_SigV_Odk") Then Exit Sub

        ' The limit follows the shown text of the setting, not its register. A text that is not a
        ' number makes CSng throw.
        Dim value_input As Single = CSng(MainSettObject.Settings.Item(Key).Text)
        Dim signalTolerance1 As Single

        Select Case value_input
            Case 0 To 500
                signalTolerance1 = 10
            Case 500.1 To 950
                ' Linear between the two fixed bands and continuous at both ends: 500 gives 10 and
                ' 950 gives 5. For 600 it gives about 8.889.
                signalTolerance1 = -value_input / 90 + 140 / 9
            Case Else
                signalTolerance1 = 5

        End Select

        ' The tolerance is stored in hundredths, and Int truncates, so 7.5 becomes 750 and 8.889
        ' becomes 888.
        MainSettObject.Settings.Item("Q_SigV_Odk").Reg.Item("1").New_ValueDec = CStr(Int(signalTolerance1 * 100))
        frmNastavitve.SettingGridRefresh()
    End Sub

End Module
