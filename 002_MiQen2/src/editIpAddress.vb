''' <summary>
''' IP address, port and DHCP of an Ethernet instrument. From frmNaprave (btnAssign) it asks for the
''' MAC, address and port to assign, which the caller reads after OK. From the settings grid
''' (Obrazec.ShowEditForm, SettKey set and ActionType ReadNode) it edits the address of the setting
''' node SettKey and writes it back on OK.
''' </summary>
Public Class editIpAddress
    ''' <summary>
    ''' Set by Obrazec.ShowEditForm only. Load takes it over and clears it, so the next opening from
    ''' frmNaprave is not taken for a settings edit.
    ''' </summary>
    Public SettKey As String
    Public ActionType As CommunicationManager.eAction
    ''' <summary>
    ''' The setting node this opening edits; empty when it assigns by MAC.
    ''' </summary>
    Private NodeKey As String

    Private ReadOnly Property EditNode() As Boolean
        Get
            Return NodeKey <> ""
        End Get
    End Property

    Private Sub editIpAddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        NodeKey = ""
        If SettKey <> "" AndAlso ActionType = CommunicationManager.eAction.ReadNode Then NodeKey = SettKey
        SettKey = ""
        cmbIP.Items.Clear()
        cmbIP.Items.Add(ResLang.GetString("Res31_Comm_DHCP"))

        If EditNode Then
            ' The port and the MAC have their own settings; they are shown here but not edited.
            cmbIP.Text = MySettings.Settings(NodeKey).Text
            txtPort.Text = ""
            txtMAC.Text = ""
            If MySettings.Settings.ContainsKey("K_Port_IP") Then txtPort.Text = MySettings.Settings("K_Port_IP").Text
            If MySettings.Settings.ContainsKey("I_MAC") Then txtMAC.Text = MySettings.Settings("I_MAC").Text
            txtPort.Enabled = False
            txtMAC.Enabled = False
        Else
            Me.Text = frmNaprave.btnAssign.Text
            txtPort.Enabled = True
            txtMAC.Enabled = True
            ' The device selected in the search list is offered.
            Dim Selected As objPropertiesIP = TryCast(frmNaprave.PropertyGrid.SelectedObject, objPropertiesIP)
            If Not IsNothing(Selected) Then
                txtMAC.Text = Selected.MAC
                txtPort.Text = Selected.IpPort
                If Selected.DHCP Then
                    cmbIP.Text = ResLang.GetString("Res31_Comm_DHCP")
                Else
                    cmbIP.Text = Selected.IpAddress
                End If
            End If
        End If
        OznaciGradnik(cmbIP)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The DHCP text is stored as address 0.0.0.0, as in the grid's own IP entry.
        If EditNode Then Code_IP_Address(Trim(cmbIP.Text), NodeKey, MySettings)
    End Sub

#Region "   KONTROLE VREDNOSTI"
    ''' <summary>
    ''' Cancel_Button has CausesValidation False, so the dialog can be cancelled with an invalid
    ''' entry still in the field.
    ''' </summary>
    Private Sub cmbIP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbIP.Validating
        If Not PreveriIP_Address(Trim(cmbIP.Text), True) Then
            MsgNapacenVnos()
            OznaciGradnik(cmbIP)
            e.Cancel = True
        End If
    End Sub

    Private Sub txtPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPort.Validating
        If Not txtPort.Enabled Then Exit Sub
        If Not Preveri_Min_Max(txtPort.Text, 0, 65535, 0, "") Then
            MsgNapacenVnos_MinMax(0, 65535, 0)
            OznaciGradnik(txtPort)
            e.Cancel = True
        ElseIf Not CheckReservedIP_Ports(CInt(txtPort.Text)) Then
            ' A reserved port is kept only when the user confirms it, as in the settings grid.
            OznaciGradnik(txtPort)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The MAC is six hex pairs joined by "-", as objExplorer.AssignIP sends it.
    ''' </summary>
    Private Sub txtMAC_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMAC.Validating
        If Not txtMAC.Enabled Then Exit Sub
        Dim Pair As String = "[0-9A-F][0-9A-F]"
        If Not UCase(Trim(txtMAC.Text)) Like Pair & "-" & Pair & "-" & Pair & "-" & Pair & "-" & Pair & "-" & Pair Then
            MsgNapacenVnos()
            OznaciGradnik(txtMAC)
            e.Cancel = True
        End If
    End Sub
#End Region

End Class
