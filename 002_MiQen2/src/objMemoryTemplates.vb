''' <summary>
''' Builds the reading-range choices keyed "Template1" to "Template5", each with a localized label,
''' a start date and a flag for showing the date picker. Start dates come from the shared MyFlash
''' object's device date, earliest date in memory and last reading date. Memory type 11 drops the
''' last-reading choice.
''' </summary>
Public Class objMemoryTemplates
    Public Items As Dictionary(Of String, objMemoryTemplate)

    Public Sub New(ByVal DeviceDate As Date, ByVal MemoryType As Byte)
        Items = New Dictionary(Of String, objMemoryTemplate)
        Items.Clear()

        For i = 1 To 5
            Items.Add("Template" & i, New objMemoryTemplate("Template" & i))
        Next

        ' Memory type 11 leaves four templates.
        If MemoryType = 11 Then Items.Remove("Template1")
    End Sub
End Class

Public Class objMemoryTemplate
    Public Text As String
    Public StartDate As Date
    Public DateComboVisible As Boolean

    Public Sub New(ByVal Key As String)
        ' The label key is built from the template key, e.g. "Res85_Template3".
        Text = ResLang.GetString("Res85_" & Key)
        Dim DeviceDate As String = MyFlash.DeviceDate
        Dim FirstDayInMemory As String = MyFlash.MinimumDateAllParts
        DateComboVisible = True
        Select Case Key
            Case "Template1"
                If IsDate(MyFlash.LastReadingDate) Then
                    StartDate = MyFlash.LastReadingDate
                Else
                    StartDate = DeviceDate
                End If
            Case "Template2"
                StartDate = FirstDayInMemory
                ' The whole memory is covered, so no date choice is shown.
                DateComboVisible = False
            Case "Template3"
                ' With Monday as day 1, a Wednesday gives 3, so 2 days back reaches Monday.
                Dim first_day_of_week As Date = DateAdd("d", 1 - Weekday(CType(DeviceDate, Date), FirstDayOfWeek.Monday), DeviceDate)
                ' Monday of the previous week, clamped to the first day in memory.
                StartDate = DateAdd("ww", -1, first_day_of_week)
                If StartDate < CType(FirstDayInMemory, Date) Then StartDate = FirstDayInMemory
            Case "Template4"
                ' Day 17 means 16 days back, reaching the 1st.
                Dim first_day_of_month As Date = DateAdd("d", 1 - DateAndTime.Day(CType(DeviceDate, Date)), DeviceDate)
                StartDate = DateAdd("m", -1, first_day_of_month)
                If StartDate < CType(FirstDayInMemory, Date) Then StartDate = FirstDayInMemory
            Case "Template5"
                StartDate = MyFlash.DeviceDate
        End Select
    End Sub
End Class
