''' <summary>
''' Groups the application's lookup tables, each keyed by string, with simulation data, LCD colours,
''' quality defaults and PQDIF tag IDs. Every dictionary starts empty, and PqdifTagIDs stays Nothing
''' until it is assigned.
''' </summary>
Public Class objMySMA
    Public ComboSettings As New Collection

    Public SettNodes As New Dictionary(Of String, sctSettNode)

    Public DevGroups As New Dictionary(Of String, sctGroup)
    Public DevGamas As New Dictionary(Of String, objGama)
    Public Devices As New Dictionary(Of String, objDevice)
    Public Measurements As New Dictionary(Of String, sctMeasurements)
    Public SettingNames As New Dictionary(Of String, sctSettingName)
    Public MeasurGroups As New Dictionary(Of String, sctMeasGroups)

    Public SimulationData As New objSimulation
    Public LcdIlumination As New objLcdIlumination
    Public QualityDefaults As New Dictionary(Of String, objQualityStandard)
    Public PqdifTagIDs As objPqdifTagIDs

    Public Sub New()

    End Sub

End Class
