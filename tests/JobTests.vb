''' <summary>
''' One test a job of the main window. Masses are worked out from Form1_Load's residue masses:
''' GASK 343.185567, MSEK 475.210069, and a CBDPS pair adds 508.08899 + 2(18.01057) + 2(1.00783).
''' </summary>
Public Class JobTests
    Const Pair = "(-)GASK(F)  1  1-4  (-)MSEK(A)  2  1-4"

    <Fact>
    Sub Start_FillsTheListsFromFormLoad()
        Using f = NewForm()
            Assert.Equal("CBDPS", f.ComboBox1.Text)
            Assert.Equal({508.08899, 54.01002, 455.08625}, {Val(f.TextBox12.Text), Val(f.TextBox2.Text), Val(f.TextBox3.Text)})
            Assert.Equal({"KR", "K", "1"}, {f.ComboBox2.Text, f.ComboBox3.Text, f.ComboBox4.Text})
            Assert.True(f.CheckBox3.Checked)
            Assert.Equal({2.0, 50, 500}, {Val(f.ComboBox5.Text), Val(f.ComboBox6.Text), Val(f.ComboBox7.Text)})
            Assert.Equal("TRTESTDIKRASSREADYLINKER", f.TextBox9.Text)
        End Using
    End Sub

    ' A cancelled dialog keeps the text that is in the box.
    <Fact>
    Sub LoadSequences_PutsTheFileInTheBox()
        Using f = NewForm()
            Press(f.Button3)
            Assert.Equal("TRTESTDIKRASSREADYLINKER", f.TextBox9.Text)
            Press(f.Button3, Data("proteins.txt"))
            Assert.Equal(">ALPHA" & vbCrLf & "GASKFLEKYDR" & vbCrLf & ">BETA" & vbCrLf & "MSEKAGLLKR" & vbCrLf, f.TextBox9.Text)
        End Using
    End Sub

    ' The text is typed with LF line breaks, as Mono's TextBox keeps them.
    <Fact>
    Sub UpdateSequences_ListsProteinsWithTheirLengths()
        Using f = NewForm()
            f.TextBox9.Text = ">alpha" & vbLf & "GAS K1FLEKYDR" & vbLf & ">BETA" & vbLf & "MSEKAGLLKR"
            f.Button2.PerformClick()
            Assert.Equal(">ALPHA" & vbCrLf & "GASKFLEKYDR" & vbCrLf & ">BETA" & vbCrLf & "MSEKAGLLKR", f.TextBox9.Text)
            Assert.Equal({"   1                  11", "   2                  10"}, f.ListBox4.Items.Cast(Of String)())
            Assert.Equal({"m array is filled"}, f.ListBox1.Items.Cast(Of String)())
        End Using
    End Sub

    ' DSS shows its own masses. "User" takes the typed Mip of 100: GASK x MSEK is then 956.43244.
    <Fact>
    Sub ChooseCrosslinker_PresetShowsMassesAndUserTakesTypedOnes()
        Using f = NewForm()
            f.ComboBox1.SelectedIndex = 0
            Assert.Equal({137.06025, 0, 0}, {Val(f.TextBox12.Text), Val(f.TextBox2.Text), Val(f.TextBox3.Text)})
            f.ComboBox1.SelectedIndex = 9
            f.TextBox12.Text = "100"
            f.TextBox9.Text = Proteins
            LoadMasses(f, "956.4324")
            Assert.Contains("1  956.43  1  956.43244  .0 ppm " & Pair, Run(f))
        End Using
    End Sub

    ' Loading the mass list and searching it: a row for the pair, and one without for 1000. A
    ' cancelled dialog loads nothing.
    <Fact>
    Sub LoadMassListAndSearch_GiveARowPerMass()
        Using f = NewForm()
            f.TextBox9.Text = Proteins
            Press(f.Button4)
            LoadMasses(f, "1364.5228", "1000.0000")
            Assert.Equal("1  1364.52  1  1364.52143  -1.0 ppm " & Pair & vbLf & "2" & vbTab & "1000.00" & vbLf & "check is completed", Run(f))
        End Using
    End Sub

    ' Loading spectra and scoring on them. The pair's spectrum is the second in the file. Of its six
    ' peaks, b2 of GASK (129.07), y1 of both (147.11) and the remnants GASK+Mclrest1 (416.21) and
    ' MSEK+Mclrest2 (949.31) match: 5 hits of 12 b and y positions is 42, and 1100 of 1700
    ' intensity is 65. GASK+O (889.31) has no spectrum and gets no score. A cancelled dialog loads
    ' nothing.
    <Fact>
    Sub LoadSpectra_RunScoresRowsWhoseMassHasASpectrum()
        Using f = NewForm()
            Press(f.Button5)
            Dim rows = RunOnSpectra(f, "1364.5228", "889.3114").Split(vbLf)
            Assert.Equal("1  1364.52  1  1364.52143  -1.0 ppm " & Pair & "  42  65  1..1", rows(0))
            Assert.EndsWith("(-)O(-)  3  1-1", rows(1))
        End Using
    End Sub

    <Fact>
    Sub WriteToFile_WritesTabSeparatedRowsBesideTheMassList()
        Using f = NewForm()
            f.TextBox9.Text = Proteins
            Dim list = LoadMasses(f, "1364.5228", "1000.0000")
            Dim written = IO.Path.Combine(IO.Path.GetDirectoryName(list), "masses_DXMSMS.txt")
            f.CheckBox4.Checked = True
            Assert.Equal("Total list is written to file: " & written, Press(f.Button1))
            Assert.Equal({
                "1364.5228" & vbTab & "1000" & vbTab & "12.5" & vbTab & "1" & vbTab & "1364.5214" & vbTab & "-1.0" & vbTab &
                "1" & vbTab & "1" & vbTab & "4" & vbTab & "4" & vbTab & "-" & vbTab & "GASK" & vbTab & "F" & vbTab &
                "2" & vbTab & "1" & vbTab & "4" & vbTab & "4" & vbTab & "-" & vbTab & "MSEK" & vbTab & "A" & vbTab,
                "1000.0000" & vbTab & "1000" & vbTab & "12.5"}, IO.File.ReadAllLines(written))
        End Using
    End Sub

    ' The plot is drawn on the window: its matched peaks are the red lines on the screen once the
    ' window has painted, and again once it has painted anew.
    <Fact>
    Sub SpectrumView_ShowsTheSpectrumWithMatchedIonsInRed()
        Using f = NewForm()
            Using view = ShowSpectrum(f, "1364.5228")
                Dim raw = view.Controls.OfType(Of ListBox)().Single().Items.Cast(Of String)()
                Assert.Equal({"PEPMASS=1364.52", "END IONS"}, {raw.First(), raw.Last()})
                Dim table = view.Controls.OfType(Of RichTextBox)().Single()
                Assert.Equal({True, True, False}, {"129.07", "416.21", "216.10"}.Select(
                    Function(ion)
                        table.Select(table.Text.IndexOf(ion), ion.Length)
                        Return table.SelectionColor = Color.Red
                    End Function))
                For Each paint In {0, 1}
                    If paint = 1 Then view.Refresh()
                    Dim plot As New Bitmap(620, 420)
                    Using g = Graphics.FromImage(plot)
                        g.CopyFromScreen(view.PointToScreen(New Point(20, 20)), Point.Empty, plot.Size)
                    End Using
                    Assert.True(Enumerable.Range(0, 620).Any(Function(x) Enumerable.Range(0, 420).Any(
                        Function(y) plot.GetPixel(x, y).ToArgb() = Color.Red.ToArgb())))
                Next
            End Using
        End Using
    End Sub
End Class
