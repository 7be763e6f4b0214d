''' <summary>
''' Describes one device type through descriptive strings, capability numbers, flags and upgrade
''' information. Its two methods each show a one-time tool-tip on the main MDI form. The first shows
''' one when the upgrade information reports a version newer than the installed one. The second
''' shows one when a status register bit is set for a serial number not warned about before.
''' </summary>
Public Class objDevice
    Public Type As String
    Public TypeOM As String
    Public Gama As String
    Public Group As String
    Public Image As String
    Public TableSett As String
    Public TableMeas As String
    Public MeasPage As String
    Public TableIO_Config As String
    Public Flag As String
    Public TableRAO As String
    Public InterStyle As String
    Public Manufactor As String
    Public ClassA As String
    Public PCsoft As String
    Public Manual As String

    Public Simulation As Byte
    Public Upgrades As Byte
    Public HarmonicMax As Byte
    Public InterAlarms As Byte
    Public QualityReportStyle As Byte
    Public Memory As Byte
    Public SaveCommandReg As Integer
    Public CheckAddress As Boolean
    Public FTP_Download As Boolean
    Public HTML_ToolTip As Boolean
    Public UpgradeInfo As New objDeviceUpgradeInfo

    ''' <summary>
    ''' Serial numbers already warned by CheckClockStatus; only key presence matters, since the
    ''' value repeats the key.
    ''' </summary>
    Private SuperCapInfo As New Dictionary(Of String, String)

    Public Sub CheckUpgradeOnRefresh(ByVal SoftVer As String)
        ' Any error here is skipped and execution goes on with the next statement, so a failure in
        ' the version comparison or the tool-tip never reaches the caller.
        On Error Resume Next
        ' An UpgradeNotify of 0 turns the notice off.
        If MyOptions.UpgradeNotify = 0 Then Exit Sub

        Dim VersionInstalled As New objSoftwareVersion
        VersionInstalled.VerText = SoftVer

        ' Compares the numeric forms of the two versions; the notice is due only when the
        ' installed number is strictly lower.
        Dim IsNewer As Boolean = (VersionInstalled.ToNumber < UpgradeInfo.VersionAvailable.ToNumber)

        If IsNewer Then
            If UpgradeInfo.Notified = False Then
                '1_Upozorenje o novom softveru _All
                '###################_Naziv uredaja___ima dostupnu novu verziju softvera.
                Call MDIForm1.ShowToolTip(ResLang.GetString("Res99_06_Msg_DeviceUpgradeAvailable") & " " & UpgradeInfo.VersionAvailable.VerText, Me.TypeOM, MDIForm1.lblDevice.Bounds.Left + 40, MDIForm1.ToolGeneral.Top + 25, 2500, False)

                ' Set after showing, so each object notifies at most once however often this is
                ' called.
                UpgradeInfo.Notified = True
            End If
        End If
    End Sub

    Public Sub CheckClockStatus(ByVal StatusReg As Integer, ByVal SerNo As String)
        ' Warns only when the decoded status bit is set and this serial number has not been warned
        ' before, and then records the serial so it is not warned again.
        If DecodeSettMeas.Decode_Bit(Hex(StatusReg), 4, 4) And (Not SuperCapInfo.ContainsKey(SerNo)) Then
            Call MDIForm1.ShowToolTip(ResLang.GetString("Res99_07_Msg_DeviceDate"), Me.TypeOM, MDIForm1.lblDevice.Bounds.Left + 40, MDIForm1.ToolGeneral.Top + 25, 5000, True)
            SuperCapInfo.Add(SerNo, SerNo)
        End If
    End Sub
End Class
