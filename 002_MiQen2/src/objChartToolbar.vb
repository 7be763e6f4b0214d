' Builds a top-docked strip of buttons for a chart page and passes each click on to the page
' object given at construction. That object is called late-bound, so it must expose NoOfCharts,
' MemoryPartKey, ChangeNoOfCharts, ChangeChartStatistics, Copy and Print. The page type string
' decides what works: a "Quality" page starts with the chart-count drop-down and the statistics
' button disabled, and the chart/statistics switch acts only on a "Recorder" page.
Imports System.Text
Imports System.Drawing.Text
Imports System.Windows.Forms

Public Class objChartToolbar
    Inherits ToolStrip

#Region "MyOwnControls"
    Private WithEvents btnChart As New System.Windows.Forms.ToolStripButton(ResLang.GetString("Res85_Chart"), MDIForm1.mnuChart.Image)
    Private WithEvents btnStatistics As New System.Windows.Forms.ToolStripButton(ResLang.GetString("Res85_Statistics"), MDIForm1.mnuStatistics.Image)
    Private WithEvents btnCopy As New System.Windows.Forms.ToolStripButton(ResLang.GetString("Res11_Button_19"), MDIForm1.mnuCopy.Image)
    Private WithEvents btnPrint As New System.Windows.Forms.ToolStripButton(ResLang.GetString("Res11_Button_13"), MDIForm1.mnuPrint.Image)
    Private WithEvents btnClose As New System.Windows.Forms.ToolStripButton(ResLang.GetString("Res11_Button_03"))
    Public WithEvents cmbCharts As New System.Windows.Forms.ToolStripDropDownButton()
#End Region

#Region "Declarations"
    ''' <summary>
    ''' Held as Object, so each member used on it is resolved at run time rather than checked when
    ''' compiled.
    ''' </summary>
    Private PageObject As Object
    Private PageType As String
#End Region

#Region "Sub New()"
    Public Sub New(ByVal MyPageObjectChart As Object, ByVal myPageType As String)
        MyBase.New()
        PageObject = MyPageObjectChart
        PageType = myPageType

        Me.Dock = DockStyle.Top
        Me.GripStyle = ToolStripGripStyle.Hidden

        Me.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        Me.Items.Add(btnChart)
        Me.Items.Add(btnStatistics)
        Me.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        Me.Items.Add(btnCopy)
        Me.Items.Add(btnPrint)
        Me.Items.Add(New System.Windows.Forms.ToolStripSeparator)


        Me.Items.Add(New System.Windows.Forms.ToolStripLabel(ResLang.GetString("Res85_NoOfCharts")))

        Dim iti As System.Windows.Forms.ToolStripMenuItem
        ' The drop-down offers 1 to 4, then 6 and 8. Each item's Tag carries its count for
        ' cmbCharts_Click, and all items share that handler.
        For i As Integer = 1 To 4 Step 1
            iti = New System.Windows.Forms.ToolStripMenuItem(i, Nothing, AddressOf cmbCharts_Click)
            iti.Tag = i
            cmbCharts.DropDownItems.Add(iti)
        Next
        iti = New System.Windows.Forms.ToolStripMenuItem(6, Nothing, AddressOf cmbCharts_Click)
        iti.Tag = 6
        cmbCharts.DropDownItems.Add(iti)
        iti = New System.Windows.Forms.ToolStripMenuItem(8, Nothing, AddressOf cmbCharts_Click)
        iti.Tag = 8
        cmbCharts.DropDownItems.Add(iti)


        ' Starts with the page's current count. Tag 0 on the drop-down itself sets it apart from
        ' its items, whose tags are all above zero.
        cmbCharts.Text = PageObject.NoOfCharts
        cmbCharts.Tag = 0
        Me.Items.Add(cmbCharts)

        Me.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        Me.Items.Add(btnClose)
        Me.Items.Add(New System.Windows.Forms.ToolStripSeparator)

        ' On a Quality page the count and statistics controls stay off, and the Recorder-only
        ' handlers below never turn the drop-down back on.
        If PageType = "Quality" Then
            Me.cmbCharts.Enabled = False
            Me.btnStatistics.Enabled = False
        End If

    End Sub
#End Region

#Region "Sub Dropdown Button Clicked"
    Private Sub cmbCharts_Click(sender As Object, e As EventArgs) Handles cmbCharts.Click
        MDIForm1.Cursor = Cursors.WaitCursor

        ' The same handler runs for the drop-down button (Tag 0) and for each item, and only an
        ' item passes this test. For example, choosing the 6 item sets the text to "6" and calls
        ' ChangeNoOfCharts with the page's MemoryPartKey, "6" and False.
        If sender.tag.ToString > 0 Then 'simple button click
            'SHOW CHARTS
            cmbCharts.Text = sender.tag.ToString
            PageObject.ChangeNoOfCharts(PageObject.MemoryPartKey, sender.tag.ToString, False)
        End If

        MDIForm1.Cursor = Cursors.Default

    End Sub

#End Region

#Region "Change Chart/Statistics"
    Private Sub btnChart_Click(sender As Object, e As EventArgs) Handles btnChart.Click
        ' Only a Recorder page switches views. Showing the chart re-enables the count drop-down,
        ' while showing statistics disables it.
        If PageType = "Recorder" Then
            PageObject.ChangeChartStatistics(True)
            cmbCharts.Enabled = True
        End If
    End Sub

    Private Sub btnStatistics_Click(sender As Object, e As EventArgs) Handles btnStatistics.Click
        If PageType = "Recorder" Then
            PageObject.ChangeChartStatistics(False)
            cmbCharts.Enabled = False
        End If
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        PageObject.Copy()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        PageObject.Print()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        frmGrafAnalize.Close()
        frmAnalize.Activate()
    End Sub
#End Region

End Class
