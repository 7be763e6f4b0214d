' Fills a panel with a checkbox list of quality events and phase channels, and keeps the series of
' an ITIC chart in step with that list. At construction, LoadCombo adds one Event item for each
' quality parameter that is not a percentage and one Channel item for each phase. It adds a
' combined channel item when multi-phase is set, then creates a point series for every event and
' channel pair. Each series name joins the event item's Tag to the channel item's Tag, and
' chkList_ItemChecked builds the same name to switch series on or off, so both places must join
' tags alike.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Text
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting


Public Class objSelectorITIC
    Inherits Panel

#Region "MyOwnControls"
    ''' <summary>
    ''' Item tags hold the name parts: an event's ChartKey, or a channel's "L1" to "L3" or "L0".
    ''' </summary>
    Private WithEvents chkList As New ListView
#End Region

#Region "Declarations"
    Private ChartITIC As objChartITIC
    Private PageITIC As objChartPageITIC
    Private MultiPhase As Boolean
#End Region

#Region "For Recorder (Polje_Meritev) - subClass"
    Public Sub New(ByVal MyPageITIC As objChartPageITIC, ByVal MyChartITIC As objChartITIC, ByVal MyMultiPhase As Boolean)
        ChartITIC = MyChartITIC
        PageITIC = MyPageITIC
        MultiPhase = MyMultiPhase

        Me.Dock = DockStyle.Fill

        chkList.BorderStyle = BorderStyle.None
        chkList.Dock = DockStyle.Fill
        chkList.View = View.Details
        chkList.HeaderStyle = ColumnHeaderStyle.None
        chkList.CheckBoxes = True
        chkList.Columns.Add("C1", "", 190)

        ' All series exist once LoadCombo returns, and the check handler looks them up by name.
        LoadCombo()
        Me.Controls.Add(chkList)
    End Sub

    Private Sub LoadCombo()
        With chkList
            .Groups.Add("Event", ResLang.GetString("Res80_Q_Events"))
            .Groups.Add("Channel", ResLang.GetString("Res60_MeasRes_Channels"))

            For Each TempObject As KeyValuePair(Of String, objQualityParam) In MyAnalyzes.QualityParams
                ' Percentage parameters get no item, and so no series.
                If TempObject.Value.Percent = False Then
                    Dim iItem =
                                New ListViewItem(TempObject.Value.Text, 0, .Groups("Event")) With
                                                     {
                                                         .Tag = TempObject.Value.ChartKey,
                                                         .Checked = True
                                                     }
                    .Items.Add(iItem)
                End If
            Next

            ' Stays 0 when the memory settings lack "Q_Connect"; otherwise it takes element 1 of
            ' Reg's New_ValueDec. The value is passed to PqPhase1 to PqPhase3 for the phase label
            ' text.
            Dim Connection As Byte = 0
            If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_Connect") Then
                Connection = MyAnalyzes.MemorySett.Settings("Q_Connect").Reg(1).New_ValueDec
            End If

            Dim iiItem =
                        New ListViewItem(ResLang.GetString("Res86_Phase") & " " & PqPhase1(Connection), 0,
                                         .Groups("Channel")) With {.Tag = "L" & 1, .Checked = True}
            .Items.Add(iiItem)
            iiItem =
                    New ListViewItem(ResLang.GetString("Res86_Phase") & " " & PqPhase2(Connection), 0,
                                     .Groups("Channel")) With {.Tag = "L" & 2, .Checked = True}
            .Items.Add(iiItem)
            iiItem =
                    New ListViewItem(ResLang.GetString("Res86_Phase") & " " & PqPhase3(Connection), 0,
                                     .Groups("Channel")) With {.Tag = "L" & 3, .Checked = True}
            .Items.Add(iiItem)
            ' Only a multi-phase selector gets the "L0" item, so only then are L0 series made.
            If MultiPhase = True Then
                iiItem =
                    New ListViewItem(ResLang.GetString("Res86_MultiPhase"), 0,
                                     .Groups("Channel")) With {.Tag = "L0", .Checked = True}
                .Items.Add(iiItem)
            End If

            Dim MarkerColor = Color.Navy

            ' The nested pass adds E times 3 series, or E times 4 with multi-phase. For example, 5
            ' events with multi-phase make 20 series, all with the same navy circle markers.
            ' Series names must be unique in the chart, so each ChartKey must differ.
            For Each iItems In .Items
                If iItems.Group.Name = "Event" Then
                    For Each jItems In .Items
                        If jItems.Group.Name = "Channel" Then
                            Dim KeyName As String = iItems.Tag & jItems.Tag
                            ChartITIC.Series.Add(KeyName)
                            With ChartITIC.Series(KeyName)
                                .ChartType = SeriesChartType.Point
                                .MarkerStyle = MarkerStyle.Circle
                                .MarkerSize = 6
                                .MarkerColor = MarkerColor
                            End With
                        End If
                    Next
                End If
            Next

        End With
    End Sub


    Private Sub chkList_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles chkList.ItemSelectionChanged
        ' Clearing the selection at once leaves the checkboxes as the only state the user sets.
        e.Item.Selected = False
    End Sub

    Private Sub chkList_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles chkList.ItemChecked
        ' Every series is recomputed rather than only the changed item, because one event or
        ' channel touches many series. A series shows only when both its event and its channel are
        ' checked. For example, unchecking the second phase hides every series whose name ends in
        ' "L2".
        For Each iItems In chkList.Items
            If iItems.Group.Name = "Event" Then
                Dim Checked As Boolean = iItems.Checked
                For Each jItems In chkList.Items
                    If jItems.Group.Name = "Channel" Then
                        Dim KeyName As String = iItems.Tag & jItems.Tag
                        ChartITIC.Series(KeyName).Enabled = Checked And jItems.Checked
                    End If
                Next
            End If
        Next
        ' Makes the chart recompute its automatic values, such as axis ranges, for the series now
        ' enabled.
        ChartITIC.ResetAutoValues()
    End Sub
#End Region
End Class
