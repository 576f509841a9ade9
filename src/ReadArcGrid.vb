''' <summary>
''' Reads an ASCII elevation grid, in ArcGrid or Surfer form as chosen by a radio button, and writes
''' elevation statistics, the elevation relief ratio and a binned hypsometric table to a text box.
''' cmdGo_Click opens the file into the shared reader InputString and pulls header fields and cell
''' values through GetWord and GetNumber. Those two split the text on whitespace and commas, and
''' they share HoldString, NextChar and the EndofFile flag with it. Values are stored in z, counted
''' into unit-width Bins above zMin, and the bins are printed in groups of barWidth.
''' </summary>
Public Class ReadArcGrid

    Dim Bin, col, ncols, nPoints, nrows, row As Integer
    Dim xllcorner, yllcorner, cellsize As Double
    ''' <summary>
    ''' Assigned to NODATA for Surfer grids, so cells holding this value are left out of every
    ''' statistic and every bin.
    ''' </summary>
    Dim SurfMissing As Double = 1.70141E+38
    Dim SurfXMax, SurfXMin, SurfYMax, SurfYMin As Double
    Dim surfZMax, SurfZmin As Double
    Dim NODATA As Double
    Dim ArcGridFile As IO.FileInfo
    Dim inputFileName As String
    ''' <summary>
    ''' Shared by GetWord and GetNumber but opened and closed only in cmdGo_Click, so the helpers
    ''' may only run while it is open.
    ''' </summary>
    Dim InputString As IO.StreamReader
    Dim HoldString As String
    Dim NextChar As Integer
    Dim barWidth, zTemp, zMin, zMax, ZMean, zStd As Double
    ''' <summary>
    ''' Indexed (col, row) and held as Single, which is why the binning pass compares against
    ''' CSng(NODATA).
    ''' </summary>
    Dim z(,) As Single
    Dim Bins() As Integer
    Dim ArcGrid As Boolean = True
    Dim EndofFile As Boolean = False

    ''' <summary>
    ''' Shows the instructions in lblStatement and hides the output box; cmdGo_Click swaps them back
    ''' once results exist.
    ''' </summary>
    Private Sub ReadArcGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtOutput.Hide()
        lblStatement.Text = _
        "This very simple application calculates basic statistics, including Wilson and Pike's (1971) Elevation Relief Ratio (hypsometric integral), for a matrix of elevations of an ASCII ArcGrid or a Golden Software Surfer grid (must be ASCII).  It also generates a histogram (bin of unit width) of elevations and a hypsometric curve (dimensionless)." & _
        vbNewLine & vbNewLine & _
        "Although it will work with many different initial types of DEMs, they must be converted into ASCII ArcGrid or ASCII Surfer grid.  I can only certify that it will work with ASCII ArcGrid or Surfer output from Global Mapper (http://www.globalmapper.com/) or from an ASCII Surfer grid output by surfer.  Global Mapper will read from and write to all commonly used DEM formats." & _
        vbNewLine & vbNewLine & _
        "Once the analysis is completed, ‘right-click’ in the output window.  If all of the output is selected, select ‘copy’ and paste into Excel (values are already tab-delimited).  If output is not selected (highlighted), select 'Select All', right-click again and select 'Copy'." & _
        vbNewLine & vbNewLine & _
        "The time necessary to perform the analysis is a function of the size of the dataset and speed of the computer.  It takes 10 seconds to analyze 25MB dataset on my 3500+ AMD 64 system… " & vbNewLine & vbNewLine & _
        "S O   P L E A S E   B E   P A T I E N T !  !  !" & _
        vbNewLine & vbNewLine & _
        "Pat Sample" & vbNewLine & "Terrain Analysis Group" & vbNewLine & "Example Institute" & vbNewLine & _
        "pat.sample@institute.example"
    End Sub

    ''' <summary>
    ''' Skips leading tabs, line breaks, spaces and commas, then returns the next run of other
    ''' characters, or what is read before the end of input.
    ''' </summary>
    Private Function GetWord() As String
        HoldString = ""
        Dim IsTerminal As Boolean
        Do
            NextChar = InputString.Read
            ' Separators are tab, LF, CR, space and comma, and a negative code means end of input;
            ' runs of separators are skipped because the loop only stops on a separator after some
            ' text.
            IsTerminal = (NextChar = 9) Or _
                (NextChar = 10) Or (NextChar = 13) Or (NextChar = 32) Or _
                (NextChar = 44) Or (NextChar < 0)
            If (Not IsTerminal) Then
                HoldString = HoldString + Chr(NextChar)
            End If
        Loop Until IsTerminal And (HoldString.Length > 0 Or NextChar < 0)
        Return HoldString
    End Function

    ''' <summary>
    ''' Same token rules as GetWord; a number that ends at the end of input is returned, and when
    ''' no number is left it sets EndofFile and returns -9999.9 instead.
    ''' </summary>
    Private Function GetNumber() As Double
        HoldString = ""
        Dim IsTerminal As Boolean
        Do
            ' Peek checks for end of input before reading, so a last value with no trailing
            ' separator is still returned. Once EndofFile is set, each later call returns -9999.9
            ' at once until cmdGo_Click clears the flag.
            If (InputString.Peek < 0) Then
                EndofFile = True
            Else
                NextChar = InputString.Read
                IsTerminal = (NextChar = 9) Or (NextChar = 10) Or (NextChar = 32) Or (NextChar = 44) Or (NextChar = 13)
                If (Not IsTerminal) Then
                    HoldString = HoldString + Chr(NextChar)
                End If
            End If
        Loop Until (IsTerminal And HoldString.Length > 0) Or EndofFile
        If HoldString.Length = 0 Then Return -9999.9
        ' CDbl throws on text that is not a number, such as a header keyword read where a value is
        ' expected.
        Return CDbl(HoldString)
    End Function

    Private Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        ' Char.IsNumber gets the text converted to a Char, i.e. its first character. Val then
        ' reads the leading number and Int drops the fraction, so "12.7" gives 12 and "0.5" gives
        ' 1 through Math.Max.
        If Char.IsNumber(txtBarWidth.Text) Then
            barWidth = Math.Max(1, Int(Val(txtBarWidth.Text)))
        Else
            barWidth = 1
        End If
        Dim MyFile As New OpenFileDialog()
        MyFile.RestoreDirectory = True
        If MyFile.ShowDialog() = DialogResult.OK Then
            ArcGridFile = New IO.FileInfo(MyFile.FileName)
            InputString = ArcGridFile.OpenText
            EndofFile = False
            txtOutput.Text = ArcGridFile.FullName + vbNewLine & vbNewLine
            If radArcGrid.Checked = True Then
                HoldString = GetWord()
                HoldString = HoldString.ToUpper
                If Not (HoldString = "NCOLS") Then
                    MessageBox.Show("The file does not begin with ""ncols"", the usual starting string of ASCII ArcGrid datasets.", "Input does not appear to be in ASCII ArcGrid format!", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    InputString.Close()
                    Exit Sub
                End If
                ' Keywords after ncols are read and thrown away without checks, so the values must
                ' come in the order ncols, nrows, xllcorner, yllcorner, cellsize, NODATA.
                ncols = CInt(GetNumber)
                HoldString = GetWord()
                nrows = CInt(GetNumber)
                HoldString = GetWord()
                xllcorner = GetNumber()
                HoldString = GetWord()
                yllcorner = GetNumber()
                HoldString = GetWord()
                ' The match is case sensitive. With xdim/ydim headers the xdim value is
                ' overwritten: the next word is ydim, and the ydim value becomes cellsize.
                If HoldString = "xdim" Then
                    cellsize = GetNumber()
                    HoldString = GetWord()
                End If
                cellsize = GetNumber()
                HoldString = GetWord()
                NODATA = GetNumber()
            Else
                HoldString = GetWord()
                HoldString = HoldString.ToUpper
                If Not (HoldString = "DSAA") Then
                    MessageBox.Show("The file does not begin with ""DSAA"", the usual starting string of ASSCII Surfer grid datasets.", "Input does not appear to be in ASCII Surfer grid format!", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    InputString.Close()
                    Exit Sub
                End If
                ncols = CInt(GetNumber)
                nrows = CInt(GetNumber)
                SurfXMin = GetNumber()
                SurfXMax = GetNumber()
                SurfYMin = GetNumber()
                SurfYMax = GetNumber()
                SurfZmin = GetNumber()
                surfZMax = GetNumber()
                ' Surfer gives node extents, so ncols nodes span ncols-1 intervals; xmin 0, xmax
                ' 100 and ncols 11 give a cellsize of 10.
                cellsize = (SurfXMax - SurfXMin) / (ncols - 1)
                ' Surfer headers have no NODATA field, so the fixed blank value SurfMissing marks
                ' empty cells.
                NODATA = SurfMissing
            End If
            nPoints = 0
            ' Cells are read with col changing fastest, one row at a time, in file order.
            ReDim z(ncols - 1, nrows - 1)
            ZMean = 0
            zStd = 0
            ' Start values of ±1e10 mean the first valid cell replaces both extremes.
            zMax = -1.0E+10
            zMin = -zMax
            For row = 0 To nrows - 1
                For col = 0 To ncols - 1
                    zTemp = GetNumber()
                    z(col, row) = CSng(zTemp)
                    ' The sum and the sum of squares are both kept so the standard deviation needs
                    ' only one pass.
                    If (zTemp <> NODATA) Then
                        zMax = Math.Max(zTemp, zMax)
                        zMin = Math.Min(zTemp, zMin)
                        nPoints = nPoints + 1
                        ZMean = ZMean + zTemp
                        zStd = zStd + zTemp * zTemp
                    End If
                Next
            Next
            InputString.Close()
            ' Sample standard deviation from the sums; for 1, 2, 3 the sums are 6 and 14, giving
            ' sqrt((14 − 36/3)/2) = 1. It must run before ZMean is divided, because it uses the
            ' raw sum. With nPoints 0 or 1, Double division gives NaN or infinity instead of an
            ' error.
            zStd = Math.Sqrt((zStd - ZMean * ZMean / nPoints) / (nPoints - 1))
            ZMean = ZMean / nPoints
            Dim relief As Single = CSng(zMax - zMin)
            ' Rounds zMax up to a multiple of barWidth; with width 10 and zMax 123.4, 12.34
            ' becomes 13, giving 130.
            Dim binMax As Single = CSng(barWidth * Math.Ceiling(zMax / barWidth))
            ' One slot per unit of elevation from zMin up to binMax; the Single bound is rounded
            ' to an Integer.
            ReDim Bins(binMax - zMin)
            Dim slot As Integer
            For row = 0 To nrows - 1
                For col = 0 To ncols - 1
                    zTemp = z(col, row)
                    ' The test is done at Single precision because z holds Singles, and only there
                    ' can it match the stored no-data cells.
                    If zTemp <> CSng(NODATA) Then
                        ' CInt rounds to nearest, with ties to even; zMin 100.3 and z 102.9 give
                        ' 2.6, so slot 3.
                        slot = CInt(zTemp - zMin)
                        Bins(slot) = Bins(slot) + 1
                    End If
                Next
            Next
            lblStatement.Hide()
            txtOutput.Show()
            With txtOutput
                ' Elevation relief ratio is (mean − min)/(max − min); for min 100, max 200 and
                ' mean 130 it is 0.3.
                .Text = .Text & _
                    "Cellsize:" & vbTab & cellsize & vbNewLine & _
                    "Minimum:" & vbTab & zMin & vbNewLine & _
                    "Maximum:" & vbTab & zMax & vbNewLine & _
                    "Count:" & vbTab & nPoints & vbNewLine & _
                    "Mean:" & vbTab & ZMean & vbNewLine & _
                    "Std Dev:" & vbTab & zStd & vbNewLine & _
                    "Elev Relief Ratio:" & vbTab & (ZMean - zMin) / relief & vbTab & vbNewLine & vbNewLine & _
                    "Elev" & vbTab & "count" & vbTab & "number of points lower" & vbTab & "prop area lower" & vbTab & "prop elev" & vbNewLine & "==========================================================================" & vbNewLine
            End With
            ' cumHeight counts the unit slots since the last printed row; cumNumPtsLower is the
            ' running total of all rows printed.
            Dim cumHeight As Single = 0
            Dim cumNumPtsLower As Double = 0
            For Bin = 0 To binMax - zMin
                zTemp = zMin + Bin
                cumHeight = cumHeight + Bins(Bin)
                ' A row is printed only at slots whose rounded elevation is a multiple of
                ' barWidth. With barWidth 10 and zMin 95.2, the first row comes at Bin 5 (100.2
                ' rounds to 100) and covers slots 0 to 5.
                If Math.Round(zTemp) Mod barWidth = 0 Then
                    cumNumPtsLower = cumNumPtsLower + cumHeight
                    With txtOutput
                        ' Columns are the rounded elevation, the cells since the previous row, the
                        ' running cell total times cellsize², the running fraction of valid cells,
                        ' and the height above zMin as a fraction of relief.
                        .Text = .Text & _
                            Convert.ToInt32(zTemp) & vbTab & cumHeight & vbTab & cumNumPtsLower * cellsize * cellsize & vbTab & cumNumPtsLower / nPoints & vbTab & (zTemp - zMin) / (zMax - zMin) & vbNewLine
                    End With
                    cumHeight = 0
                End If
            Next
        End If
    End Sub

End Class
