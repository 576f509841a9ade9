''' <summary>
''' Drives the real form as a user does: the bar width box, the ArcGrid / Surfer choice and Go, with
''' the file dialog and message box that Go opens answered by a timer that ticks in their modal loops.
''' </summary>
Public Class ReadArcGridTests
    Implements IDisposable

    ''' <summary>
    ''' Six header lines describe a 3 by 2 grid with cells 10 wide, in which -9999 marks a cell that
    ''' is left out of the statistics.
    ''' </summary>
    Const Header As String = "ncols 3" & vbLf & "nrows 2" & vbLf & "xllcorner 0" & vbLf & "yllcorner 0" & vbLf & "cellsize 10" & vbLf & "NODATA_value -9999" & vbLf
    ''' <summary>
    ''' This leaves four values, 1, 5, 5 and 5, giving count 4, mean 4, sample standard deviation
    ''' sqrt(12/3) = 2 and relief ratio (4 - 1)/(5 - 1) = 0.75.
    ''' </summary>
    Const Grid As String = Header & "1 5 -9999" & vbLf & "5 -9999 5" & vbLf
    ''' <summary>
    ''' The Surfer layout gives the DSAA tag, then columns and rows, the x range, the y range and
    ''' the z range, followed by the grid rows; 1.70141e38 is the blank value.
    ''' </summary>
    Const Surfer As String = "DSAA" & vbLf & "3 2" & vbLf & "0 100" & vbLf & "0 50" & vbLf & "1 5" & vbLf & "1 5 1.70141e38" & vbLf & "5 1.70141e38 5" & vbLf

    Private ReadOnly form As New ReadArcGrid()
    Private warning As String

    ''' <summary>
    ''' The form is shown because PerformClick does nothing on a button that cannot be selected, and
    ''' a hidden form's buttons cannot be.
    ''' </summary>
    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Presses Go and picks a file holding text, or cancels the dialog where text is Nothing; a
    ''' message box is answered OK and its caption kept in warning. Returns the output.
    ''' </summary>
    Private Function Analyse(text As String, Optional barWidth As String = "1", Optional choice As String = "radArcGrid") As String
        form.Controls.Find("txtBarWidth", True)(0).Text = barWidth
        CType(form.Controls.Find(choice, True)(0), RadioButton).Checked = True
        Dim path As String = Nothing
        If text IsNot Nothing Then
            path = IO.Path.GetTempFileName()
            IO.File.WriteAllText(path, text)
        End If
        warning = Nothing
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing inside the modal loops
        ' that Go opens and answers each dialog in turn.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub() AnswerDialogs(path)
        answer.Start()
        Try
            ' This returns only after every dialog Go opened has been closed, so the output is
            ' complete when read below.
            CType(form.Controls.Find("cmdGo", True)(0), Button).PerformClick()
        Finally
            answer.Dispose()
            ' The temporary file is removed even when the click throws.
            If path IsNot Nothing Then IO.File.Delete(path)
        End Try
        Return form.Controls.Find("txtOutput", True)(0).Text
    End Function

    Private Sub AnswerDialogs(path As String)
        ' The open forms are copied to an array first because clicking a dialog's button closes it
        ' and changes Application.OpenForms.
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim buttons = dialog.Controls.OfType(Of Button)()
            Dim ok = buttons.FirstOrDefault(Function(b) b.Text = "OK")
            If dialog.Text = "Open" Then
                Dim label = dialog.Controls.OfType(Of Label)().First(Function(l) l.Text = "File name:")
                ' The file name box is found as the combo box level with its label.
                dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Top = label.Top).Text = path
                ' A Nothing path cancels the dialog instead of opening a file.
                buttons.First(Function(b) b.Text = If(path Is Nothing, "Cancel", "Open")).PerformClick()
            ElseIf ok IsNot Nothing Then
                warning = dialog.Text
                ok.PerformClick()
            End If
        Next
    End Sub

    ''' <summary>Output lines, with "|" standing for a tab.</summary>
    Private Shared Function Table(ParamArray rows() As String) As String
        ' The trailing newline makes EndsWith match whole lines only.
        Return String.Join(vbNewLine, rows).Replace("|", vbTab) & vbNewLine
    End Function

    <Fact>
    Public Sub ArcGridLeavesNoDataOutAndTakesCellsizeAfterXdim()
        Dim output = Analyse(Grid)
        ' The rows give value, count, cumulative area (count × cellsize², so 1 × 10 × 10 = 100),
        ' cumulative fraction and (value − min)/(max − min).
        Assert.Contains(Table("Cellsize:|10", "Minimum:|1", "Maximum:|5", "Count:|4", "Mean:|4", "Std Dev:|2", "Elev Relief Ratio:|0.75|"), output)
        Assert.EndsWith(Table("1|1|100|0.25|0", "2|0|100|0.25|0.25", "3|0|100|0.25|0.5", "4|0|100|0.25|0.75", "5|3|400|1|1"), output)
        ' Upper-case keys are accepted, and ydim 30 after xdim 20 sets cellsize, so the area is 4
        ' × 30 × 30 = 3600.
        output = Analyse(Grid.Replace("ncols", "NCOLS").Replace("cellsize 10", "xdim 20" & vbLf & "ydim 30"))
        Assert.Contains(Table("Cellsize:|30", "Minimum:|1", "Maximum:|5", "Count:|4"), output)
        Assert.EndsWith(Table("5|3|3600|1|1"), output)
    End Sub

    <Fact>
    Public Sub SurferLeavesBlankOutAndTakesCellsizeFromExtents()
        ' The cellsize is (100 − 0)/(3 − 1) = 50, so each cell adds an area of 2500.
        Dim output = Analyse(Surfer, choice:="RadSurfer")
        Assert.Contains(Table("Cellsize:|50", "Minimum:|1", "Maximum:|5", "Count:|4", "Mean:|4", "Std Dev:|2", "Elev Relief Ratio:|0.75|"), output)
        Assert.EndsWith(Table("1|1|2500|0.25|0", "2|0|2500|0.25|0.25", "3|0|2500|0.25|0.5", "4|0|2500|0.25|0.75", "5|3|10000|1|1"), output)
    End Sub

    <Fact>
    Public Sub BarWidthPrintsMultiplesCountingSlotsSinceLastRowAndEmptyBoxGivesOne()
        Dim values = Header & "0 1 2" & vbLf & "4 8 -9999" & vbLf
        Dim output = Analyse(values, "2")
        ' With width 2, slot 2 holds the values 1 and 2 (area 300), and the empty slot 6 is still
        ' printed.
        Assert.EndsWith("=" & vbNewLine & Table("0|1|100|0.2|0", "2|2|300|0.6|0.25", "4|1|400|0.8|0.5", "6|0|400|0.8|0.75", "8|1|500|1|1"), output)
        ' A width of 2.5 still yields the slots 6 and 8.
        Assert.EndsWith(Table("6|0|400|0.8|0.75", "8|1|500|1|1"), Analyse(values, "2.5"))
        ' When the maximum is 5, the last slot 6 lies past it, with relative elevation 6/5 = 1.2.
        Assert.EndsWith(Table("4|1|400|0.8|0.8", "6|1|500|1|1.2"), Analyse(values.Replace("8", "5"), "2"))
        ' An empty box and 0 both step the slots by 1.
        output = Analyse(values, "")
        Assert.Contains("=" & vbNewLine & Table("0|1|100|0.2|0", "1|1|200|0.4|0.125", "2|1|300|0.6|0.25", "3|0|300|0.6|0.375"), output)
        Assert.EndsWith(Table("7|0|400|0.8|0.875", "8|1|500|1|1"), output)
        Assert.EndsWith(Table("7|0|400|0.8|0.875", "8|1|500|1|1"), Analyse(values, "0"))
    End Sub

    <Fact>
    Public Sub WrongFormatWarnsWithoutStatisticsAndCancelChangesNothing()
        Assert.DoesNotContain("Cellsize:", Analyse(Surfer))
        Assert.Equal("Input does not appear to be in ASCII ArcGrid format!", warning)
        ' An empty file warns too.
        Analyse("")
        Assert.Equal("Input does not appear to be in ASCII ArcGrid format!", warning)
        Assert.DoesNotContain("Cellsize:", Analyse(Grid, choice:="RadSurfer"))
        Assert.Equal("Input does not appear to be in ASCII Surfer grid format!", warning)
        Dim output = Analyse(Grid)
        ' Cancelling leaves the output as it was and shows no warning.
        Assert.Equal(output, Analyse(Nothing))
        Assert.Null(warning)
    End Sub

    <Fact>
    Public Sub LastValueBeforeEndOfFileCountsAndNextGridReadsWhole()
        ' There is no final newline, yet 6 still counts: (1 + 2 + 3 + 4 + 6)/5 = 3.2.
        Dim output = Analyse(Header & "1 2 3" & vbLf & "4 -9999 6")
        Assert.Contains(Table("Minimum:|1", "Maximum:|6", "Count:|5", "Mean:|3.2"), output)
        Assert.EndsWith(Table("4|1|400|0.8|0.6", "5|0|400|0.8|0.8", "6|1|500|1|1"), output)
        ' The earlier file leaves nothing behind in the next analysis.
        Assert.Contains(Table("Cellsize:|10", "Minimum:|1", "Maximum:|5", "Count:|4", "Mean:|4", "Std Dev:|2"), Analyse(Grid))
    End Sub

End Class
