' Draws a table onto printed pages with GDI+, carrying columns that do not fit over to following
' pages. objPrintData holds the header rows, the data rows and the title, and it chooses the
' header and footer text. objPrintRow draws one row at a given height by asking each objPrintCell
' to draw itself at the left margin plus its Tab. Printed flags stay set on the cells between
' calls, so the same row can be drawn again on the next page to finish the cells left over.
Option Strict On
Option Explicit On

Public Class objPrintData
    Public HeaderRows As New Dictionary(Of Int16, objPrintRow)
    Public DataRows As New Dictionary(Of Int16, objPrintRow)
    Public Naslov As String
    'Podnaslov(Source) se nalazi u foterTextu
    Public Source As String
    'index za Headere
    Public HeaderFooterIndex As Byte = 0
    Public PrintHeaderOnFirstPage As Boolean = True
    Public HeaderHeight As Byte = 1 'postoji jedan u svakom

    Public CheckWidth As Boolean = False

    ''' <summary>
    ''' With index 1 the header shows the analyzer type and serial number from the shared analysis
    ''' data. Any other index gives a localized label followed by today's short date.
    ''' </summary>
    Public ReadOnly Property HeaderText() As String
        Get
            If HeaderFooterIndex = 1 Then
                Return xb_Deklaracije.MyAnalyzes.TypeOM & ", " & xb_Deklaracije.ResLang.GetString("Res13_frmDevices_SerNo") & " " & xb_Deklaracije.MyAnalyzes.InfoPrint.SerNo
            Else
                Return xb_Deklaracije.ResLang.GetString("Res12_Time_60") & ": " & Format(Now, "Short Date")
            End If
        End Get
    End Property

    ''' <summary>
    ''' With index 1, description and location are joined by a comma only when both are non-empty,
    ''' so a single value has no stray separator. Any other index gives Source.
    ''' </summary>
    Public ReadOnly Property FooterText() As String
        Get
            If HeaderFooterIndex = 1 Then
                If xb_Deklaracije.MyAnalyzes.InfoPrint.Description <> "" And xb_Deklaracije.MyAnalyzes.InfoPrint.Location <> "" Then
                    Return xb_Deklaracije.MyAnalyzes.InfoPrint.Description & ", " & xb_Deklaracije.MyAnalyzes.InfoPrint.Location
                Else
                    Return xb_Deklaracije.MyAnalyzes.InfoPrint.Description & xb_Deklaracije.MyAnalyzes.InfoPrint.Location
                End If
            Else
                Return Me.Source
            End If
        End Get
    End Property
End Class

Public Class objPrintRow
    Public IsPrinted As Boolean = False
    Public Cells As New Dictionary(Of Byte, objPrintCell)
    ''' <summary>
    ''' Returns True only when no cell failed during this call. Cells already flagged as printed are
    ''' skipped, so a repeat call on a later page draws only the leftover cells plus the cell keyed
    ''' 0.
    ''' </summary>
    Public Function PrintRow(ByVal yPos As Single, ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal CheckWidth As Boolean, ByVal IsHeaderRow As Boolean) As Boolean
        Dim brojac As Int16 = 0
        Dim cell As KeyValuePair(Of Byte, objPrintCell)
        Dim _PageWidth As Integer = e.MarginBounds.Width

        ' Without width checking the limit is doubled, so cells rarely spill onto another page.
        If CheckWidth = False Then
            _PageWidth = _PageWidth * 2
        End If

        IsPrinted = True
        'checkiraj da li u bilo kojoj ceili prelazi pageWidth(moram provjeravati i svaki deo celije)
        'ako prelazi orginalno stampaj cell, ako ne prelazi podesavaj tab cija vrijednost se mijenja
        For Each cell In Cells
            If cell.Value.IsPrinted = False Then
                If cell.Value.PrintCell(yPos, e, _PageWidth) = False Then
                    IsPrinted = False
                    ' Overflowing cells get new tabs 120, 190, 260 and so on, in the order they
                    ' are met. For example, with a left margin of 100 and a width of 650, a cell
                    ' at Tab 610 (x = 710) fails and moves to 120. Cell 0 is cleared so that it
                    ' repeats on the next page, which means a cell with key 0 must exist.
                    cell.Value.Tab = CShort(120 + (brojac * 70))
                    brojac += CShort(1)
                    Cells.Item(0).IsPrinted = False
                End If
            End If
        Next
        'vrati originalne(reinicijaliziraj tabele)
        If IsPrinted = True Then
            For Each cell In Cells
                cell.Value.IsPrinted = False
                If CheckWidth And IsHeaderRow Then
                    Select Case cell.Key
                        Case 0
                            cell.Value.Tab = 0
                            Continue For
                        Case 1
                            cell.Value.Tab = 120
                            Continue For
                    End Select
                    cell.Value.Tab = CShort(120 + ((cell.Key - 1) * 70))
                End If
            Next
        End If

        Return IsPrinted
    End Function
End Class

Public Class objPrintCell
    Public Text As String
    Public Tab As Short
    Public Aligment As DataGridViewContentAlignment
    Public Font As Font
    Public IsPrinted As Boolean = False
    ''' <summary>
    ''' Nothing is stored as an empty string, so DrawString never receives Nothing.
    ''' </summary>
    Public Sub New(ByVal newText As String, ByVal newFont As Font, ByVal newAligment As DataGridViewContentAlignment, ByVal newTab As Short)
        If IsNothing(newText) Then
            Text = ""
        Else
            Text = newText.ToString
        End If
        Font = newFont
        Tab = newTab
        Aligment = newAligment
    End Sub
    Public Function PrintCell(ByVal yPos As Single, ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal PageWidth As Int32) As Boolean
        Dim xPos As Single = e.PageSettings.Margins.Left + Tab
        ' Draws nothing and reports False when margin plus Tab passes PageWidth, which leaves the
        ' cell for the next page.
        If xPos > PageWidth Then
            IsPrinted = False
            Return IsPrinted
        End If
        Dim stringFormat As New StringFormat
        ' Only the horizontal part of the alignment matters. Far ends the text at xPos and Center
        ' centres it on xPos, while any other value keeps the default Near.
        Select Case Aligment
            Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                stringFormat.Alignment = StringAlignment.Near
            Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                stringFormat.Alignment = StringAlignment.Far
            Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
                stringFormat.Alignment = StringAlignment.Center
            Case Else

        End Select

        e.Graphics.DrawString(Text, Font, Brushes.Black, xPos, yPos, stringFormat)
        stringFormat.Dispose()

        IsPrinted = True
        Return IsPrinted
    End Function
End Class
