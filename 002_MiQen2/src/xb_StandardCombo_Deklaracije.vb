Imports System.Drawing

Public Structure sctGroup
    Dim Group As String      'KODA razreda
    Dim Text As String       'opis razreda
    Dim Image As String      'Slika na drevesu (ime slike)
    Dim Simulation As Boolean 'Moznost testne simulacije
    Dim Upgrades As Boolean  'Moznost Posodobitev

End Structure

Public Structure sctMeasGroups
    Dim Name As String
    Dim ShortName As String
    Dim Image As String     'ime slike s katere se prenese
    Dim ChartBar As Boolean 'Odraz na grafu
    Dim AutoPrefix As Boolean 'Avtomatski Zapis prefixov
    Dim NoNegative As Boolean 'Atributi Negativnosti
End Structure

Public Structure sctDbConnect
    Dim DataSource
    Dim UserID
    Dim Password
    Dim InitialCatalog
End Structure

Public Structure sctSettingName
    Dim Name As String
    Dim ToolTipText As String
    Dim HelpTopic As String
End Structure

Public Structure sctSettNode
    Dim Key As String
    Dim Text As String
    Dim Image As String    'ime slike
    Dim GroupDownload As Boolean
End Structure

Public Structure sctMeasurements
    Dim Name As String    'Navadno ime
    Dim ShortName As String
    Dim Unit As String    'Enota
    Dim P100_Type As String 'označba v P100
    Dim ResKey As String  'Resource key
    Dim NortaVioIdent As String 'NortaVio nadzor identifikator
    Dim ProcMin As Short
    Dim ProcMax As Short
    Dim ID_Group As Byte  'Merilna skupina
    Dim ID_QM As String
    Dim ID_QU As String
    Dim ID_QC As String
    Dim ID_Phase As String
End Structure

Public Structure sctAlarmReg
    Dim IdentNortaVio As String
    Dim Unit As String    'Enota
    Dim TermalFunction As Byte
    Dim Condition As Byte
    Dim Limit As Double

End Structure
