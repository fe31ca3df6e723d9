''' <summary>
''' The filters and options that Run rests on, on ALPHA (GASKFLEKYDR) and BETA (MSEKAGLLKR). A
''' dead-end adds 546.12579 (CBDPS, 2 H2O and 2 H) to the peptide; a pair adds it to both. The
''' site filters are tried on dead-ends only, so that each mass names one peptide.
''' </summary>
Public Class RuleTests
    Const DeadEnd = "  (-)O(-)  3  1-1"

    ' GASKFLE ends at a DE site but not a KR one. SKFL (3-6) needs every residue a digest site and
    ' any number of missed sites.
    <Fact>
    Sub DigestSites_DecideWherePeptidesStartAndEnd()
        Using f = NewForm()
            f.TextBox9.Text = Proteins
            f.CheckBox1.Checked = True
            LoadMasses(f, "1278.5064", "1021.4052")
            Assert.StartsWith("1" & vbTab & "1278.51" & vbLf & "2" & vbTab & "1021.41", Run(f))
            f.ComboBox2.SelectedIndex = 1
            Dim rows = Run(f)
            Assert.Contains("(-)GASKFLE(K)  1  1-7" & DeadEnd, rows)
            Assert.Contains("2" & vbTab & "1021.41", rows)
            f.ComboBox2.SelectedIndex = 5
            f.ComboBox4.SelectedIndex = 5
            Assert.Contains("(A)SKFL(E)  1  3-6" & DeadEnd, Run(f))
        End Using
    End Sub

    ' FLEK has its K last, which counts only when "including CL site" is checked. YDR has no K.
    <Fact>
    Sub CrosslinkSites_KeepPeptidesWithASiteBeforeTheirLastResidue()
        Using f = NewForm()
            f.TextBox9.Text = Proteins
            f.CheckBox1.Checked = True
            LoadMasses(f, "1063.4158", "980.3172")
            Assert.StartsWith("1" & vbTab & "1063.42" & vbLf & "2" & vbTab & "980.32", Run(f))
            f.CheckBox5.Checked = True
            Dim rows = Run(f)
            Assert.Contains("(K)FLEK(Y)  1  5-8" & DeadEnd, rows)
            Assert.Contains("2" & vbTab & "980.32", rows)
            f.CheckBox5.Checked = False
            f.ComboBox3.SelectedIndex = 3
            Assert.Contains("(K)YDR(-)  1  9-11" & DeadEnd, Run(f))
        End Using
    End Sub

    ' GASK x MSEK misses no site, GASKFLEK x MSEKAGLLK one each, GASKFLEKYDR two.
    <Fact>
    Sub MissedSites_AreCountedExactlyUpToOrNotAtAll()
        Using f = NewForm()
            f.TextBox9.Text = Proteins
            LoadMasses(f, "1364.5228", "2364.1331", "2316.0028")
            f.CheckBox3.Checked = False
            Dim rows = Run(f)
            Assert.Contains("1" & vbTab & "1364.52", rows)
            Assert.Contains("(-)GASKFLEK(Y)  1  1-8  (-)MSEKAGLLK(R)  2  1-9", rows)
            Assert.Contains("3" & vbTab & "2316.00", rows)
            f.ComboBox4.SelectedIndex = 5
            Assert.Contains("(-)GASKFLEKYDR(-)  1  1-11  (-)MSEK(A)  2  1-4", Run(f))
        End Using
    End Sub

    ' GASK with the n partner (-0.98402) is a dead-end, with the i partner (-H2O) intra-peptide.
    <Fact>
    Sub DeadEndsAndIntraPeptideOnly_KeepOnlyTheirPartners()
        Using f = NewForm()
            f.TextBox9.Text = Proteins
            LoadMasses(f, "888.3273", "871.3008", "1364.5228")
            f.CheckBox1.Checked = True
            Dim rows = Run(f)
            Assert.Contains("(-)GASK(F)  1  1-4  (-)n(-)  4  1-1", rows)
            Assert.Contains("2" & vbTab & "871.30" & vbLf & "3" & vbTab & "1364.52", rows)
            f.CheckBox1.Checked = False
            f.CheckBox2.Checked = True
            rows = Run(f)
            Assert.Contains("1" & vbTab & "888.33", rows)
            Assert.Contains("(-)GASK(F)  1  1-4  (-)i(-)  5  1-1", rows)
            Assert.Contains("3" & vbTab & "1364.52", rows)
        End Using
    End Sub

    ' 1364.5255 is 3 ppm above GASK x MSEK (1364.52143), outside the 2 ppm tolerance until a
    ' systematic error of -3 ppm moves it back.
    <Fact>
    Sub SystematicError_MovesAMassIntoTolerance()
        Using f = NewForm()
            f.TextBox9.Text = Proteins
            LoadMasses(f, "1364.5255")
            Assert.StartsWith("1" & vbTab & "1364.53" & vbLf, Run(f))
            f.TextBox1.Text = "-3"
            Assert.StartsWith("1  1364.52  1  1364.52143  .0 ppm (-)GASK(F)  1  1-4  (-)MSEK(A)  2  1-4", Run(f))
        End Using
    End Sub

    ' A row with a mass but no pair opens nothing.
    <Fact>
    Sub Spectrum_OnARowWithoutSpectrumOrPairShowsNone()
        Using f = NewForm()
            RunOnSpectra(f, "889.3114", "1000.0000")
            f.ListBox1.SelectedIndex = 0
            Assert.Equal("MSMS spectrum is not found.", Press(f.Button6))
            Assert.Equal(1, Application.OpenForms.Count)
            f.ListBox1.SelectedIndex = 1
            f.Button6.PerformClick()
            Assert.Equal(1, Application.OpenForms.Count)
        End Using
    End Sub

    ' GASKFLEK (8 residues) is shorter than MSEKAGLLK (9): its b7 (733.39) is matched, and the last
    ' row, blank on its side, matches nothing there.
    <Fact>
    Sub SpectrumView_MatchesNoIonOnTheShorterPeptidesBlankRow()
        Using f = NewForm()
            Using view = ShowSpectrum(f, "2364.1331")
                Dim table = view.Controls.OfType(Of RichTextBox)().Single()
                table.Select(table.Text.IndexOf("733.39"), 6)
                Assert.Equal(Color.Red, table.SelectionColor)
                Dim blankSide = table.Text.IndexOf("    b8  L") - 48
                table.Select(blankSide + 5, 9)
                Assert.NotEqual(Color.Red, table.SelectionColor)
            End Using
        End Using
    End Sub
End Class
