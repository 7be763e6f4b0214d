''' <summary>
''' Builds the localized labels for a PDF quality report, one group object per measurement group
''' holding its parameter entries. The group constructor loads the group title and short title from
''' resource keys derived from the group name, and forces a page break for three groups. GetP300
''' reports the largest P300 across the group's parameters. Each parameter entry chooses its limit,
''' quality, min/max and measured labels from a base set. Those labels change for key 85, and again
''' when the parameter is percent-based. Its table header lists one column per phase, or only a
''' system column for frequency and unbalance groups.
''' </summary>
Public Class objQParamGroupPdf
    Public Params As New Dictionary(Of String, objQParamsPdf)
    Public Text As String
    Public ShortText As String
    Public PageBreak As Boolean = False

    Public Sub New(ByVal GroupName As String)
        Text = ResLang.GetString("Res88_Group_" & GroupName)
        ShortText = ResLang.GetString("Res88_Group_" & GroupName & "_1")

        If GroupName = "RVC" Or GroupName = "Swell" Or GroupName = "THD" Then PageBreak = True
    End Sub

    Public ReadOnly Property GetP300() As Single
        Get
            Dim i As KeyValuePair(Of String, objQParamsPdf)
            ' Starting from zero means an empty group yields 0, and so does a group whose P300
            ' values are all negative.
            Dim mP As Single = 0
            For Each i In Params
                If i.Value.P300 > mP Then mP = i.Value.P300
            Next
            Return mP
        End Get
    End Property


End Class

Public Class objQParamsPdf
    Public P300 As Single
    Public Key As String
    Public TextLimit As String
    Public TextQuality As String
    Public TextMeasured As String
    Public TextMin As String
    Public TextMax As String
    Public ShowPercent As String
    Public Unit As String
    Public TextHeader() As String
    Public Percent As Boolean
    Public Bipolar As Boolean
    Public Connect As Byte

    Public Sub New(ByVal MyKey As String, ByVal GroupName As String, ByVal NewP300 As Single, ByVal NewBipolar As Boolean, ByVal NewShowPercent As String, ByVal UnitKey As String, ByVal myConnect As Byte)
        Key = MyKey
        P300 = NewP300
        Bipolar = NewBipolar
        ShowPercent = NewShowPercent
        Connect = myConnect

        ' Percent is read before any label is chosen because it decides which label set wins
        ' below.
        Percent = MyAnalyzes.QualityParams(Key).Percent

        TextLimit = ResLang.GetString("Res87_EventLimit")
        TextQuality = ResLang.GetString("Res87_AllowedEvents")
        TextMin = ResLang.GetString("Res87_ValueMin")
        TextMax = ResLang.GetString("Res87_ValueMax")

        ' Key 85 shows its min/max as negative and positive deviations, but the percent branch
        ' below still overrides these when Percent is true.
        If Key = 85 Then
            TextMin = ResLang.GetString("Res87_MaxDevNegative")
            TextMax = ResLang.GetString("Res87_MaxDevPositive")
        End If

        If Percent = True Then
            TextLimit = ResLang.GetString("Res87_DevLimit")
            TextQuality = ResLang.GetString("Res87_QualityReq")
            TextMin = ResLang.GetString("Res87_ValueMinAvg")
            TextMax = ResLang.GetString("Res87_ValueMaxAvg")
        End If

        ' The default header has five cells: the measurements label, three phase names picked by
        ' the Connect index, and the multi-phase label.
        TextHeader = {ResLang.GetString("Res87_Measurements"), PqPhase1(Connect), PqPhase2(Connect), PqPhase3(Connect), ResLang.GetString("Res86_MultiPhase")}
        ' Frequency and unbalance groups replace the whole header with two cells, so consumers
        ' must not assume five entries.
        If GroupName = "Freq" Or GroupName = "Unbal" Then TextHeader = {ResLang.GetString("Res87_Measurements"), ResLang.GetString("Res60_MeasRes_L_System")}

        TextMeasured = ResLang.GetString("Res60_MeasRes_Event")
        If Percent = True Then TextMeasured = ResLang.GetString("Res87_Quality")
    End Sub
End Class
