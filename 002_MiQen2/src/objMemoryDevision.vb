''' <summary>
''' Splits a device memory into named parts and keeps the parts consistent while a user edits them.
''' objSettMemoryPart holds one part's block count and derives from it the record size, record
''' capacity, time span and share of the available memory. objMemoryDevision keeps the parts in a
''' dictionary keyed by name. It fills them with defaults, or rebalances them after one part changes
''' so their block counts add up to the available total, and then writes each part's figures into
''' the EditMemoryDivision grid and chart. The dictionary must already hold the parts before
''' DefaultValues or NewBlockSize is called.
''' </summary>
Public Class objSettMemoryPart
    ''' <summary>
    ''' Block count of this part, and the only size field that objMemoryDevision changes after
    ''' construction.
    ''' </summary>
    Public Blocks As Int16
    ''' <summary>
    ''' Selects the record layout in SizeOfRecord and decides whether MaxDays reports a time span at
    ''' all.
    ''' </summary>
    Public DataPart As Boolean
    Private MemoryType As Byte
    Private BlockSize As Int16
    Private RecordsCount As Int16
    Private SamplingTime As Int16

    Public Sub New(ByVal newMemoryType As Byte, ByVal newBlockSize As Int16, ByVal newDataPart As Boolean, ByVal newRecordsCount As Int16, ByVal newSamplingTime As Int16, ByVal newBlocks As Int16)
        MemoryType = newMemoryType
        BlockSize = newBlockSize
        DataPart = newDataPart
        RecordsCount = newRecordsCount
        SamplingTime = newSamplingTime
        Blocks = newBlocks
    End Sub
    ReadOnly Property SizeOfRecord As Int16
        Get
            ' Data parts take 2 bytes per counted record plus 4, so RecordsCount 10 gives 24; a
            ' count of zero gives a size of 0.
            If DataPart Then
                If RecordsCount = 0 Then
                    Return 0
                Else
                    Return (RecordsCount * 2) + 4
                End If
            Else
                ' Other parts use a fixed record size of 6 when MemoryType is 1 and 8 otherwise.
                If MemoryType = 1 Then Return 6 Else Return 8
            End If
        End Get
    End Property
    ReadOnly Property MaxRecords As Long
        Get
            Dim value As Long
            ' Int drops any fractional record per block before the result is multiplied by Blocks,
            ' so leftover bytes in a block never add capacity; for MemoryType 1 the total is then
            ' capped at 65535.
            value = Blocks * Int(Deli(BlockSize, SizeOfRecord)) 'BlockSize = 512, 2048 
            If MemoryType = 1 Then
                If value > 65535 Then value = 65535
            End If
            Return value
        End Get
    End Property
    ReadOnly Property MaxDays As String
        Get
            ' Parts that are not data parts show a dash instead of a span.
            If DataPart = False Then Return "-"
            Dim value As Long
            ' MaxRecords times SamplingTime over 60, floored, is the span in the unit marked h
            ' below; 1000 records at 6 give 100.
            value = Int(MaxRecords * SamplingTime / 60)
            ' A span up to 24 is shown as hours alone, up to 2399 as days and remaining hours (100
            ' becomes 4 and 4), and above that as whole days only.
            Select Case value
                Case 0 To 24
                    Return value & ResLang.GetString("Res12_Time_10") 'h
                Case 25 To 100 * 24 - 1
                    Return CStr(value \ 24) & ResLang.GetString("Res12_Time_14") & ", " & CStr(value Mod 24) & ResLang.GetString("Res12_Time_10") ' d, 
                Case Else
                    Return Fmt(value \ 24, 0) & ResLang.GetString("Res12_Time_14") ' d
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Whole percent of the available memory that this part uses. MemoryAvailable times 1024 goes
    ''' through Deli with BlockSize, which is the same total that objMemoryDevision fills.
    ''' </summary>
    Default ReadOnly Property Procent(ByVal MemoryAvailable As Int16) As Int16
        Get
            Dim value As Double, value2 As Double
            value = Deli(MemoryAvailable * 1024, BlockSize)
            value2 = Deli(Blocks, value)
            ' Adding 0.4999 before Int rounds to the nearest value but sends exact halves down, so
            ' 12.5 gives 12 and 12.6 gives 13.
            Return CInt(Int(value2 * 100.0# + 0.4999))
        End Get
    End Property
End Class

Public Class objMemoryDevision
    ''' <summary>
    ''' Keyed by part name. The methods below need A, B and Alarm; C is optional, and whenever C
    ''' exists D is used as well.
    ''' </summary>
    Public Parts As New Dictionary(Of String, objSettMemoryPart)
    Private MemoryType As Byte
    Private MemorySize As Int16
    Private MemoryAvailable As Int16
    Private BlockSize As Int16
    Public Sub New(ByVal newMemoryType As Byte, ByVal newMemorySize As Int16, ByVal newMemoryAvailable As Int16, ByVal newBlockSize As Int16)
        MemoryType = newMemoryType
        MemorySize = newMemorySize
        MemoryAvailable = newMemoryAvailable
        BlockSize = newBlockSize
    End Sub
    Public Sub DefaultValues()
        ' Type 1 gets fixed sizes for B and Alarm. Otherwise Alarm gets 500 blocks scaled by
        ' 512/BlockSize (125 at 2048), and B is larger when all of the memory is available.
        If MemoryType = 1 Then  '1-Mikroline
            Parts.Item("B").Blocks = 80
            Parts.Item("Alarm").Blocks = 771
        Else  '2-Megaline
            Parts.Item("Alarm").Blocks = 500 * (512 / BlockSize)
            If MemoryAvailable = MemorySize Then
                Parts.Item("B").Blocks = 3000
            Else
                Parts.Item("B").Blocks = 2000
            End If
        End If

        ' Optional parts are emptied so that A can take everything that is left.
        If Parts.ContainsKey("C") Then Parts.Item("C").Blocks = 0
        If Parts.ContainsKey("D") Then Parts.Item("D").Blocks = 0
        ' A takes the remainder, so the parts add up to the available block total.
        Parts.Item("A").Blocks = Deli(MemoryAvailable * 1024, BlockSize) - Parts.Item("B").Blocks - Parts.Item("Alarm").Blocks

        ' The EditMemoryDivision grid and chart are updated at once, so that form's rows and
        ' points must already exist.
        RefreshGrid(EditMemoryDivision.Grid1, EditMemoryDivision.Chart1)
    End Sub
    ''' <summary>
    ''' Sets one part to Value, in blocks or as a percent of the total, and lets a neighbouring part
    ''' absorb the difference so the counts still sum to Novo. If that neighbour goes negative, the
    ''' deficit passes down a fixed chain of parts. Returns the edited part's final size in the
    ''' input unit, which can differ from Value after the rebalancing.
    ''' </summary>
    Public Function NewBlockSize(ByVal Part As String, ByVal Value As Integer, ByVal Percent As Boolean) As Int16
        Dim PartsCount As Int16, NewValue As Int16, Novo As Int16, Alarm As Short
        Novo = CInt(Int(Deli(MemoryAvailable * 1024, BlockSize)))
        Alarm = Parts.Item("Alarm").Blocks
        ' Percent input becomes blocks and is floored: 25 with Novo 1000 gives 250.
        If Percent Then Value = CInt(Int(Value * Novo / 100.0#))

        ' The presence of C is taken to mean the four-part layout, which also uses D.
        If Parts.ContainsKey("C") Then PartsCount = 4 Else PartsCount = 2
        Parts.Item(Part).Blocks = Value
        Select Case Part
            Case "A"
                ' For an edit to A, the deficit goes to B, then C, then D, then Alarm.
                If PartsCount = 4 Then
                    Parts.Item("B").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("C").Blocks - Parts.Item("D").Blocks - Parts.Item("Alarm").Blocks
                    If Parts.Item("B").Blocks < 0 Then
                        Parts.Item("C").Blocks = Parts.Item("C").Blocks + Parts.Item("B").Blocks : Parts.Item("B").Blocks = 0
                        If Parts.Item("C").Blocks < 0 Then
                            Parts.Item("D").Blocks = Parts.Item("D").Blocks + Parts.Item("C").Blocks : Parts.Item("C").Blocks = 0
                            If Parts.Item("D").Blocks < 0 Then
                                Parts.Item("Alarm").Blocks = Parts.Item("Alarm").Blocks + Parts.Item("D").Blocks : Parts.Item("D").Blocks = 0
                            End If
                        End If
                    End If
                    If Parts.Item("Alarm").Blocks < 64 Then Parts.Item("Alarm").Blocks = 64
                    ' A is recomputed last, so the raise of Alarm to 64 is paid for by A itself.
                    Parts.Item("A").Blocks = Novo - Parts.Item("B").Blocks - Parts.Item("C").Blocks - Parts.Item("D").Blocks - Parts.Item("Alarm").Blocks ' dodano
                Else
                    ' Two-part example with Novo 1000 and Alarm 125: setting A to 950 makes B -75,
                    ' so Alarm drops to 50 and B to 0. The clamp raises Alarm to 64 and A ends at
                    ' 936.
                    Parts.Item("B").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("Alarm").Blocks
                    If Parts.Item("B").Blocks < 0 Then
                        Parts.Item("Alarm").Blocks = Parts.Item("Alarm").Blocks + Parts.Item("B").Blocks : Parts.Item("B").Blocks = 0
                    End If
                    If Parts.Item("Alarm").Blocks < 64 Then Parts.Item("Alarm").Blocks = 64
                    Parts.Item("A").Blocks = Novo - Parts.Item("B").Blocks - Parts.Item("Alarm").Blocks ' dodano
                End If

            Case "B"
                If PartsCount = 4 Then
                    ' For an edit to B, the deficit goes to C, then D, then A, then Alarm, and B
                    ' is recomputed last.
                    Parts.Item("C").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("B").Blocks - Parts.Item("D").Blocks - Parts.Item("Alarm").Blocks
                    If Parts.Item("C").Blocks < 0 Then
                        Parts.Item("D").Blocks = Parts.Item("D").Blocks + Parts.Item("C").Blocks : Parts.Item("C").Blocks = 0
                        If Parts.Item("D").Blocks < 0 Then
                            Parts.Item("A").Blocks = Parts.Item("A").Blocks + Parts.Item("D").Blocks : Parts.Item("D").Blocks = 0
                            If Parts.Item("A").Blocks < 0 Then
                                Parts.Item("Alarm").Blocks = Parts.Item("Alarm").Blocks + Parts.Item("A").Blocks : Parts.Item("A").Blocks = 0
                            End If
                        End If
                    End If
                    If Parts.Item("Alarm").Blocks < 64 Then Parts.Item("Alarm").Blocks = 64
                    Parts.Item("B").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("C").Blocks - Parts.Item("D").Blocks - Parts.Item("Alarm").Blocks ' dodano
                Else
                    Parts.Item("A").Blocks = Novo - Parts.Item("B").Blocks - Parts.Item("Alarm").Blocks
                    If Parts.Item("A").Blocks < 0 Then
                        Parts.Item("Alarm").Blocks = Parts.Item("Alarm").Blocks + Parts.Item("A").Blocks : Parts.Item("A").Blocks = 0
                    End If
                    If Parts.Item("Alarm").Blocks < 64 Then Parts.Item("Alarm").Blocks = 64
                    Parts.Item("B").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("Alarm").Blocks ' dodano
                End If

            Case "Alarm"
                If PartsCount = 4 Then
                    ' Alarm is clamped to 64 before the other parts adjust. At the end it takes
                    ' whatever the others leave, with A floored at 0 first.
                    If Parts.Item("Alarm").Blocks < 64 Then Parts.Item("Alarm").Blocks = 64
                    ' For an edit to Alarm, the deficit goes to D, then C, then B, then A.
                    Parts.Item("D").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("B").Blocks - Parts.Item("C").Blocks - Parts.Item("Alarm").Blocks
                    If Parts.Item("D").Blocks < 0 Then
                        Parts.Item("C").Blocks = Parts.Item("C").Blocks + Parts.Item("D").Blocks : Parts.Item("D").Blocks = 0
                        If Parts.Item("C").Blocks < 0 Then
                            Parts.Item("B").Blocks = Parts.Item("B").Blocks + Parts.Item("C").Blocks : Parts.Item("C").Blocks = 0
                            If Parts.Item("B").Blocks < 0 Then
                                Parts.Item("A").Blocks = Parts.Item("A").Blocks + Parts.Item("B").Blocks : Parts.Item("B").Blocks = 0
                            End If
                        End If
                    End If
                    If Parts.Item("A").Blocks < 0 Then Parts.Item("A").Blocks = 0
                    Parts.Item("Alarm").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("B").Blocks - Parts.Item("C").Blocks - Parts.Item("D").Blocks ' dodano
                Else
                    If Parts.Item("Alarm").Blocks < 64 Then Parts.Item("Alarm").Blocks = 64
                    ' In the two-part layout, B absorbs the change to Alarm and passes any deficit
                    ' to A.
                    Parts.Item("B").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("Alarm").Blocks
                    If Parts.Item("B").Blocks < 0 Then
                        Parts.Item("A").Blocks = Parts.Item("A").Blocks + Parts.Item("B").Blocks : Parts.Item("B").Blocks = 0
                    End If
                    If Parts.Item("A").Blocks < 0 Then Parts.Item("A").Blocks = 0
                    Parts.Item("Alarm").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("B").Blocks ' dodano
                End If

            Case "C"
                ' For an edit to C, the deficit goes to D, then B, then A, then Alarm, and C is
                ' recomputed last.
                Parts.Item("D").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("B").Blocks - Parts.Item("C").Blocks - Parts.Item("Alarm").Blocks
                If Parts.Item("D").Blocks < 0 Then
                    Parts.Item("B").Blocks = Parts.Item("B").Blocks + Parts.Item("D").Blocks : Parts.Item("D").Blocks = 0
                    If Parts.Item("B").Blocks < 0 Then
                        Parts.Item("A").Blocks = Parts.Item("A").Blocks + Parts.Item("B").Blocks : Parts.Item("B").Blocks = 0
                        If Parts.Item("A").Blocks < 0 Then
                            Parts.Item("Alarm").Blocks = Parts.Item("Alarm").Blocks + Parts.Item("A").Blocks : Parts.Item("A").Blocks = 0
                        End If
                    End If
                End If
                If Parts.Item("Alarm").Blocks < 64 Then Parts.Item("Alarm").Blocks = 64
                Parts.Item("C").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("B").Blocks - Parts.Item("D").Blocks - Parts.Item("Alarm").Blocks ' dodano

            Case "D"
                ' For an edit to D, the deficit goes to C, then B, then A, then Alarm, and D is
                ' recomputed last.
                Parts.Item("C").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("B").Blocks - Parts.Item("D").Blocks - Parts.Item("Alarm").Blocks
                If Parts.Item("C").Blocks < 0 Then
                    Parts.Item("B").Blocks = Parts.Item("B").Blocks + Parts.Item("C").Blocks : Parts.Item("C").Blocks = 0
                    If Parts.Item("B").Blocks < 0 Then
                        Parts.Item("A").Blocks = Parts.Item("A").Blocks + Parts.Item("B").Blocks : Parts.Item("B").Blocks = 0
                        If Parts.Item("A").Blocks < 0 Then
                            Parts.Item("Alarm").Blocks = Parts.Item("Alarm").Blocks + Parts.Item("A").Blocks : Parts.Item("A").Blocks = 0
                        End If
                    End If
                End If
                If Parts.Item("Alarm").Blocks < 64 Then Parts.Item("Alarm").Blocks = 64
                Parts.Item("D").Blocks = Novo - Parts.Item("A").Blocks - Parts.Item("B").Blocks - Parts.Item("C").Blocks - Parts.Item("Alarm").Blocks ' dodano
        End Select

        RefreshGrid(EditMemoryDivision.Grid1, EditMemoryDivision.Chart1)
        ' The value is read after rebalancing, so the caller sees the size the part actually ended
        ' with.
        If Percent Then
            Return Parts.Item(Part).Procent(MemoryAvailable)
        Else
            Return Parts.Item(Part).Blocks
        End If
    End Function
    ''' <summary>
    ''' Writes each part's percent, blocks, record capacity and span into grid row i and its block
    ''' count into chart point i. Rows and points follow the dictionary's enumeration order, so the
    ''' grid needs at least five columns plus one row and one point per part.
    ''' </summary>
    Public Sub RefreshGrid(ByVal Grid As DataGridView, ByRef Chart As DataVisualization.Charting.Chart)
        Dim KeyParts As KeyValuePair(Of String, objSettMemoryPart), i As Byte
        For Each KeyParts In Parts
            Grid.Rows.Item(i).Cells(1).Value = KeyParts.Value.Procent(MemoryAvailable)
            Grid.Rows.Item(i).Cells(2).Value = Fmt(KeyParts.Value.Blocks, 0)
            Grid.Rows.Item(i).Cells(3).Value = Fmt(KeyParts.Value.MaxRecords, 0)
            Grid.Rows.Item(i).Cells(4).Value = KeyParts.Value.MaxDays
            Chart.Series.Item(0).Points.Item(i).YValues(0) = KeyParts.Value.Blocks
            ' Invalidate marks the chart for repainting so that the changed point values get
            ' drawn.
            Chart.Invalidate()
            i += 1
        Next
    End Sub
End Class
