' Matches measured masses against pairs of protein sub-sequences joined by a linker.
' Update_sequences turns the sequence box into per-entry residue tables and a running-sum table m.
' Run then filters every sub-sequence with DS_Condition, CLS_Condition and NMDS_Condition, and for
' each mass-list row tests every pair of kept sub-sequences against the corrected mass. For each
' hit, Find_MSMS_L looks up an MGF spectrum by precursor mass, Fragments_Match_L scores its peaks,
' and Output writes a row to ListBox1 and, with CheckBox4 checked, to a tab-separated file. The
' helpers take no arguments and share form fields, above all the loop indices, so they only give
' meaningful results inside Run's loops or after drawR rebuilds those indices from a row.
Imports System.Math
Public Class Form1
    ''' <summary>
    ''' m(length, start, entry) holds the sum of the per-residue values of a sub-sequence. m(1, j,
    ''' k) is the value of residue j of entry k, and m(i, j, k) is the sum over residues j to j+i-1.
    ''' </summary>
    Dim m(1, 1, 1) As Double
    ''' <summary>
    ''' Values read from the mass list, 1-based. Slot 0 is unused.
    ''' </summary>
    Dim mdx() As Double
    Dim rtdx() As Double
    ''' <summary>
    ''' Set by Run's filter pass: True where the sub-sequence (length, start, entry) passed all
    ''' three conditions.
    ''' </summary>
    Dim mac(1, 1, 1) As Boolean
    ''' <summary>
    ''' Residue count per entry, 1-based. After Update_sequences it also covers the three appended
    ''' one-residue entries.
    ''' </summary>
    Dim nr() As Integer
    ''' <summary>
    ''' seq(position, entry) holds residue letters at 1..nr(entry). Positions 0 and nr+1 hold "-" as
    ''' terminus markers, which the conditions and Output read as flanking residues.
    ''' </summary>
    Dim seq(,) As Char
    ''' <summary>
    ''' Per-residue value indexed by the character code of an uppercase letter. Letters not set in
    ''' Form1_Load stay 0.
    ''' </summary>
    Dim a(300) As Double
    ''' <summary>
    ''' CLM, CLcl1 and CLcl2 are indexed by CL, the ComboBox1 index, so their order must follow the
    ''' order of the ComboBox1 items.
    ''' </summary>
    Dim CLM(100) As Double
    Dim CLcl1(100) As Double
    Dim CLcl2(100) As Double
    Dim CLcli(100) As Double
    Dim Mclrest(100) As Double
    Dim Mclirest(100) As Double
    ''' <summary>
    ''' clsa and dsa hold one letter per slot from index 1. They are rebuilt whenever the link-site
    ''' or digest-site text changes.
    ''' </summary>
    Dim clsa() As Char
    Dim dsa() As Char
    Dim prsa() As Char
    Dim upsa() As Char
    Dim clprs() As String
    Dim pns() As String
    Dim ldx() As String
    Dim sl() As String
    Dim frmms() As String
    Dim frm() As Double
    Dim fri() As Double
    Dim frmt() As Double
    ''' <summary>
    ''' Several of these are shared loop indices. i, j, k are the first sub-sequence's length, start
    ''' and entry; p, q, r are the second's; ii is the mass-list row. Find_MSMS_L,
    ''' Fragments_Match_L, Output and the three conditions read them directly.
    ''' </summary>
    Dim npr, n, maxL, nm, ncls, nds, nprs, nups, nfr, ndxfr, nclpr, npep, ndx As Integer
    Dim np, nl, pn, fmc, i, ii, i1, i2, i3, i4, j, k, p, q, r, rs, re, clp1, clp2, pp, clclmsum As Integer
    Dim c, cls, ds, prs, ups, s, ppms As String
    Dim mass, cmass, masst, rtt, mt, frt, pt, dxfrt, clprt, se, maxfri, tfri, fic, m1clcl1, m1clcl2, m2clcl1, m2clcl2 As Double
    Dim MSMS_L_Found As Boolean
    ''' <summary>
    ''' frmm marks which spectrum peaks matched any computed fragment. clclm(1..4) marks which of
    ''' the four cleavage masses matched, in the order m1clcl1, m1clcl2, m2clcl1, m2clcl2.
    ''' </summary>
    Dim frmm(), clclm(4) As Boolean
    Dim H = 1.00783
    Dim H2O = 18.01057
    Dim H3O = 19.01839
    Dim DXU(5), DXCde(5), DXCi(5), MLde(5), MLip(5), MLi(5) As Double
    Dim cDXU, cDXCde, cDXCi, cMLde, cMLip, cMLi As Double
    Dim CL As Integer
    Dim CLN As String
    Dim d, dd, ddd, res As Double
    Dim filename1, filename2, filename3, MGF_filename As String
    Dim nfu, nfc, ndu, ndcde, ndci, nde, ni, nip, nmds, nnmds As Integer
    Dim line, sn, csn As String
    Dim mu(), mc(), du(), dcde(), dci(), pm(), pi(), p1() As Double
    Dim fsn, lsn, nmdss As String
    Dim nmu(), nmc(), pc(), rt(), sc(), ps() As Integer
    Dim y1() As Double
    Dim y2() As Double
    Dim b1() As Double
    Dim b2() As Double
    Dim b1cl() As Double
    Dim b2cl() As Double
    Dim y1cl() As Double
    Dim y2cl() As Double
    Dim y1c() As Double
    Dim y2c() As Double
    Dim b1c() As Double
    Dim b2c() As Double
    Dim b1clc() As Double
    Dim b2clc() As Double
    Dim y1clc() As Double
    Dim y2clc() As Double

    ''' <summary>
    ''' Fills the option lists and sets the defaults, then fills the residue table a and the linker
    ''' tables. Setting SelectedIndex or Text here already raises the change handlers, so they run
    ''' before the tables below are filled.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Seeds the sequence box so Run has input before any file is loaded.
        TextBox9.AppendText("TRTESTDIKRASSREADYLINKER")
        ComboBox1.Items.Add("DSS")
        ComboBox1.Items.Add("DTSP")
        ComboBox1.Items.Add("EGS")
        ComboBox1.Items.Add("BiPS")
        ComboBox1.Items.Add("DNBDPS")
        ComboBox1.Items.Add("TEABS")
        ComboBox1.Items.Add("DTTDPS")
        ComboBox1.Items.Add("EDC")
        ComboBox1.Items.Add("CBDPS")
        ComboBox1.Items.Add("User")
        ' Raises CL_Change while CLM, CLcl1 and CLcl2 are still all 0. That handler writes 0 into
        ' the text boxes, which is why the boxes are filled again at the end of this method.
        ComboBox1.SelectedIndex = 8
        CL = 8
        ComboBox2.Items.Add("KR")
        ComboBox2.Items.Add("DE")
        ComboBox2.Items.Add("WYFL")
        ComboBox2.Items.Add("WYFLMNQ")
        ComboBox2.Items.Add("KRWYFLMNQ")
        ComboBox2.Items.Add("all")
        ComboBox2.SelectedIndex = 0
        ds = ComboBox2.Text
        nds = Len(ds)
        ' ReDim gives nds+1 slots. The letters go into 1..nds to match the 1-based loops in the
        ' conditions.
        ReDim dsa(nds)
        For ii = 1 To nds
            dsa(ii) = Mid(ds, ii, 1)
        Next
        ComboBox3.Items.Add("K")
        ComboBox3.Items.Add("KY")
        ComboBox3.Items.Add("KYST")
        ComboBox3.Items.Add("all")
        ComboBox3.SelectedIndex = 0
        cls = ComboBox3.Text
        ncls = Len(cls)
        ReDim clsa(ncls)
        For ii = 1 To ncls
            clsa(ii) = Mid(cls, ii, 1)
        Next
        ComboBox4.Items.Add("0")
        ComboBox4.Items.Add("1")
        ComboBox4.Items.Add("2")
        ComboBox4.Items.Add("3")
        ComboBox4.Items.Add("4")
        ComboBox4.Items.Add("all")
        ' The index is the count of allowed missed sites, so index 1 means 1. nmds is set directly
        ' as well.
        ComboBox4.SelectedIndex = 1
        nmds = 1
        ComboBox5.Items.Add("2")
        ComboBox5.Items.Add("10")
        ComboBox5.Items.Add("50")
        ComboBox5.Items.Add("100")
        ComboBox5.Items.Add("1000")
        ' Str of the item returns the number with a leading space. Val ignores that space, so mt
        ' becomes 2.
        ComboBox5.Text = Str(ComboBox5.Items(0))
        mt = Val(ComboBox5.Text)
        ComboBox6.Items.Add("10")
        ComboBox6.Items.Add("50")
        ComboBox6.Items.Add("100")
        ComboBox6.Items.Add("1000")
        ComboBox6.Text = Str(ComboBox6.Items(1))
        pt = Val(ComboBox6.Text)
        ComboBox7.Items.Add("10")
        ComboBox7.Items.Add("50")
        ComboBox7.Items.Add("100")
        ComboBox7.Items.Add("500")
        ComboBox7.Items.Add("1000")
        ComboBox7.Text = Str(ComboBox7.Items(3))
        frt = Val(ComboBox7.Text)
        ComboBox8.Items.Add("1")
        ComboBox8.Items.Add("2")
        ComboBox8.Items.Add("5")
        ComboBox8.Items.Add("10")
        ComboBox8.Text = Str(ComboBox8.Items(1))
        rtt = Val(ComboBox8.Text)
        ' CheckBox1 and CheckBox2 restrict the partner to the appended entries, CheckBox3 makes
        ' the missed-site count an upper bound rather than an exact value, CheckBox4 enables file
        ' output, and CheckBox5 lets the link site be the last residue of a sub-sequence.
        CheckBox1.CheckState = CheckState.Unchecked
        CheckBox2.CheckState = CheckState.Unchecked
        CheckBox3.CheckState = CheckState.Checked
        CheckBox4.CheckState = CheckState.Unchecked
        CheckBox5.CheckState = CheckState.Unchecked
        a(65) = 71.037114
        a(67) = 103.00919
        a(68) = 115.02694
        a(69) = 129.04259
        a(70) = 147.06841
        a(71) = 57.021464
        a(72) = 137.05891
        a(73) = 113.08406
        a(75) = 128.09496
        a(76) = 113.08406
        a(77) = 131.04049
        a(78) = 114.04293
        a(80) = 97.052764
        a(81) = 128.05858
        a(82) = 156.10111
        a(83) = 87.032029
        a(84) = 101.04768
        a(86) = 99.068414
        a(87) = 186.07931
        a(89) = 163.06333
        ' Index 9 ("User") is not set here. It stays 0 until CL_Change copies values from the text
        ' boxes.
        CLM(0) = 137.06025
        CLM(1) = 172.9731
        CLM(2) = 225.03991
        CLM(3) = 363.04732
        CLM(4) = 338.97455
        CLM(5) = 652.22885
        CLM(6) = 264.04845
        CLM(7) = -H3O
        CLM(8) = 508.08899
        ' CLcl1(CL) > 0 is the switch for the four cleavage-mass checks in Fragments_Match_L,
        ' Output and drawR. With 0, those checks and their columns are skipped.
        CLcl1(0) = 0
        CLcl1(1) = 87.99829
        CLcl1(2) = 82.00548
        CLcl1(3) = 87.99829
        CLcl1(4) = 87.99829
        CLcl1(5) = 82.00548
        CLcl1(6) = 132.02395
        CLcl1(7) = 0
        CLcl1(8) = 54.01002
        CLcl2(0) = 0
        CLcl2(1) = 0
        CLcl2(2) = 144.04226
        CLcl2(3) = 278.07251
        CLcl2(4) = 0
        CLcl2(5) = 571
        CLcl2(6) = 0
        CLcl2(7) = 0
        CLcl2(8) = 455.08625
        ' Rewrites the boxes now that the tables hold values, overwriting the zeros written by the
        ' earlier CL_Change call.
        TextBox12.Text = Str(CLM(CL))
        TextBox2.Text = Str(CLcl1(CL))
        TextBox3.Text = Str(CLcl2(CL))
        TextBox1.Text = "0"
    End Sub

    Private Sub CL_Change() Handles ComboBox1.SelectedIndexChanged
        CL = ComboBox1.SelectedIndex
        CLN = ComboBox1.Text
        ' For "User", the typed values are stored in that slot so every later formula reads them
        ' through CLM(CL), CLcl1(CL) and CLcl2(CL). Text that Val cannot parse becomes 0.
        If CLN = "User" Then
            CLM(CL) = Val(TextBox12.Text)
            CLcl1(CL) = Val(TextBox2.Text)
            CLcl2(CL) = Val(TextBox3.Text)
        Else
            TextBox12.Text = Str(CLM(CL))
            TextBox2.Text = Str(CLcl1(CL))
            TextBox3.Text = Str(CLcl2(CL))
        End If
    End Sub

    Private Sub Digest_Sites_Change() Handles ComboBox2.SelectedIndexChanged
        ds = ComboBox2.Text
        nds = Len(ds)
        ' Index 5 is "all", which is expanded to the full residue alphabet so every letter counts
        ' as a digest site.
        If ComboBox2.SelectedIndex = 5 Then
            nds = 20
            ds = "ACDEFGHIKLMNPQRSTVWY"
        End If
        ReDim dsa(nds)
        For ii = 1 To nds
            dsa(ii) = Mid(ds, ii, 1)
        Next
    End Sub

    Private Sub Digest_Sites_Text_Change() Handles ComboBox2.TextChanged
        ' Upper-casing keeps the letters comparable with seq, which holds uppercase letters only.
        ' Each character of the trimmed text becomes one digest-site letter.
        ComboBox2.Text = UCase(ComboBox2.Text)
        ds = ComboBox2.Text
        ds = Trim(ds)
        nds = Len(ds)
        ReDim dsa(nds)
        For ii = 1 To nds
            dsa(ii) = Mid(ds, ii, 1)
        Next
    End Sub

    ''' <summary>
    ''' Each letter of the selected option becomes one link-site letter in clsa(1..ncls).
    ''' </summary>
    Private Sub CLSites_Change() Handles ComboBox3.SelectedIndexChanged
        cls = ComboBox3.Text
        ncls = Len(cls)
        ReDim clsa(ncls)
        For ii = 1 To ncls
            clsa(ii) = Mid(cls, ii, 1)
        Next
    End Sub

    ''' <summary>
    ''' Typed link sites are upper-cased and trimmed before being split into letters, matching the
    ''' uppercase letters in seq.
    ''' </summary>
    Private Sub CLSites_Text_Change() Handles ComboBox3.TextChanged
        ComboBox3.Text = UCase(ComboBox3.Text)
        cls = ComboBox3.Text
        cls = Trim(cls)
        ncls = Len(cls)
        ReDim clsa(ncls)
        For ii = 1 To ncls
            clsa(ii) = Mid(cls, ii, 1)
        Next
    End Sub

    ''' <summary>
    ''' The index doubles as the count: items 0..4 give 0..4. Index 5 also sets nmdss, which
    ''' NMDS_Condition treats as no limit.
    ''' </summary>
    Private Sub NMDS_Change() Handles ComboBox4.SelectedIndexChanged
        nmds = ComboBox4.SelectedIndex
        nmdss = ""
        If ComboBox4.SelectedIndex = 5 Then nmdss = "all"
    End Sub

    ''' <summary>
    ''' A typed value that Val cannot parse, such as "all", gives 0.
    ''' </summary>
    Private Sub NMDS_Text_Change() Handles ComboBox4.TextChanged
        nmds = Val(ComboBox4.Text)
    End Sub

    ''' <summary>
    ''' se is in ppm and scales every measured mass in Run. For example, 1000 with se = 2 becomes
    ''' 1000.002.
    ''' </summary>
    Private Sub Systematic_Error_Change() Handles TextBox1.TextChanged
        se = Val(TextBox1.Text)
    End Sub

    ''' <summary>
    ''' mt is in ppm of the corrected mass. For example, mass 2000 with mt 2 gives an absolute
    ''' window of 0.004.
    ''' </summary>
    Private Sub Mass_Tolerance_Change() Handles ComboBox5.TextChanged
        mt = Val(ComboBox5.Text)
    End Sub

    Private Sub Mass_Tolerance_Choice_Change() Handles ComboBox5.SelectedIndexChanged
        mt = Val(ComboBox5.Text)
    End Sub

    ''' <summary>
    ''' pt is the ppm window Find_MSMS_L uses to pair a mass-list value with an MGF precursor.
    ''' </summary>
    Private Sub Precursor_Mass_Tolerance_Change() Handles ComboBox6.TextChanged
        pt = Val(ComboBox6.Text)
    End Sub

    Private Sub Precursor_Mass_Tolerance_Choice_Change() Handles ComboBox6.SelectedIndexChanged
        pt = Val(ComboBox6.Text)
    End Sub

    ''' <summary>
    ''' frt is the ppm window each spectrum peak gets in Find_MSMS_L (frmt).
    ''' </summary>
    Private Sub Fragments_Mass_Tolerance_Change() Handles ComboBox7.TextChanged
        frt = Val(ComboBox7.Text)
    End Sub

    Private Sub Fragments_Mass_Tolerance_Choice_Change() Handles ComboBox7.SelectedIndexChanged
        frt = Val(ComboBox7.Text)
    End Sub

    Private Sub RT_Tolerance_Change() Handles ComboBox8.TextChanged
        rtt = Val(ComboBox8.Text)
    End Sub

    Private Sub RT_Tolerance_Choice_Change() Handles ComboBox8.SelectedIndexChanged
        rtt = Val(ComboBox8.Text)
    End Sub

    ''' <summary>
    ''' Rewrites the box into header lines starting with "&gt;" followed by residue-only lines, then
    ''' makes three passes over the result: count residues, size the tables, and fill seq and m.
    ''' </summary>
    Private Sub Update_sequences() Handles Button2.Click
        Dim residues As String
        TextBox9.Text = UCase(TextBox9.Text)
        residues = "ACDEFGHIKLMNPQRSTVWY"
        Dim boxText As String
        ' A line break typed into the box under Mono is a bare LF. It is read as CRLF.
        boxText = Replace(Replace(TextBox9.Text, vbCrLf, vbLf), vbLf, vbCrLf)
        s = ""
        i1 = 1
        ' A text without a leading header gets a bare ">" line so every entry starts with ">".
        ' Otherwise the first header is copied up to its line end and scanning continues from
        ' there.
        If Mid(boxText, 1, 1) <> ">" Then
            s = ">" & vbNewLine
        Else
            s = ">"
            For ii = i1 + 1 To Len(boxText)
                If Mid(boxText, ii, 1) <> vbCr Then
                    s = s & Mid(boxText, ii, 1)
                Else
                    s = s & vbNewLine
                    i1 = ii
                    Exit For
                End If
            Next ii
        End If
        ' Outside headers, only letters from residues are kept; digits, spaces and other
        ' characters are dropped. Each later ">" starts a header copied up to its CR.
        For i = i1 To Len(boxText)
            c = Mid(boxText, i, 1)
            If InStr(residues, c) > 0 Then
                s = s & c
            End If
            If c = ">" Then
                i1 = i
                s = s & vbNewLine & ">"
                For ii = i1 + 1 To Len(boxText)
                    If Mid(boxText, ii, 1) <> vbCr Then
                        s = s & Mid(boxText, ii, 1)
                    Else
                        s = s & vbNewLine
                        Exit For
                    End If
                Next ii
                ' Moves the outer index to the header's CR so header letters are not taken as
                ' residues. For then steps past it.
                i = ii
            End If
        Next i
        TextBox9.Text = s
        TextBox9.SelectionStart = Len(s)
        ' Second pass: counts residues per entry. s always begins with ">", so nr(0) stays 0 and
        ' entries are 1..npr.
        i1 = 1
        npr = 0
        ReDim nr(npr)
        ReDim pns(npr)
        nr(npr) = 0
        For i = 1 To Len(s)
            c = Mid(s, i, 1)
            If c = ">" Then
                npr = npr + 1
                ReDim Preserve nr(npr)
                ReDim Preserve pns(npr)
                i1 = i
                For ii = i1 + 1 To Len(s)
                    If Mid(s, ii, 1) = vbCr Then
                        Exit For
                    End If
                Next
                i = ii
            End If
            If InStr(residues, c) > 0 Then nr(npr) = nr(npr) + 1
        Next i
        ListBox4.Items.Clear()
        ' Needs at least one entry, which the leading ">" guarantees. The row is padded so numbers
        ' line up in ListBox4.
        maxL = nr(1)
        For i = 1 To npr
            If nr(i) > maxL Then maxL = nr(i)
            ListBox4.Items.Add(Space(4 - Len(Format(i, "###"))) & Format(i, "####") & Space(20 - Len(Format(nr(i), "#####"))) & Format(nr(i), "#####"))
        Next i
        ' The third index has room for the three appended entries, and seq has positions 0..maxL+1
        ' for the "-" terminus markers.
        ReDim m(maxL, maxL + 1, npr + 3)
        ReDim seq(maxL + 1, npr + 3)
        j = 0
        k = 0
        ' Third pass: stores the header text in pns and each residue's letter and value at its
        ' position j within entry k.
        For i = 1 To Len(s)
            c = Mid(s, i, 1)
            If c = ">" Then
                k = k + 1
                i1 = i
                For ii = i1 + 1 To Len(s)
                    If Mid(s, ii, 1) <> vbCr Then
                        pns(k) = pns(k) & Mid(s, ii, 1)
                    Else
                        Exit For
                    End If
                Next
                i = ii
                j = 0
            End If
            If InStr(residues, c) > 0 Then
                j = j + 1
                m(1, j, k) = a(Asc(c))
                seq(j, k) = c
            End If
        Next i
        ' Appends three one-residue entries, "O", "n" and "i", with values 0, -0.98402 and -H2O.
        ' Run can pair a sub-sequence with them, and the conditions always accept them.
        ReDim Preserve nr(npr + 3)
        m(1, 1, npr + 1) = 0
        nr(npr + 1) = 1
        seq(1, npr + 1) = "O"
        m(1, 1, npr + 2) = -0.98402
        nr(npr + 2) = 1
        seq(1, npr + 2) = "n"
        m(1, 1, npr + 3) = -H2O
        nr(npr + 3) = 1
        seq(1, npr + 3) = "i"
        npr = npr + 3
        ' Markers at 0 and nr+1 let the conditions detect sub-sequences at either end of an entry.
        For k = 1 To npr
            seq(0, k) = "-"
            seq(nr(k) + 1, k) = "-"
        Next
        ' Builds every sum from the one a residue shorter. For values x1, x2, x3: m(2,1) = x1+x2,
        ' then m(3,1) = m(2,1)+x3. Only starts with j+i-1 ≤ nr(k) are filled.
        For k = 1 To npr
            For i = 2 To nr(k)
                For j = 1 To (nr(k) - i + 1)
                    m(i, j, k) = m(i - 1, j, k) + m(1, j + i - 1, k)
                Next j
            Next i
        Next k
        ListBox1.Items.Add("m array is filled")
    End Sub

    Private Sub Load_Sequences(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim loadDialog As New OpenFileDialog
        loadDialog.InitialDirectory = CurDir()
        loadDialog.Multiselect = False
        loadDialog.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        ' Cancel leaves the box and the file name unchanged.
        If loadDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        TextBox9.Clear()
        filename1 = loadDialog.FileName
        ' Each line is appended with a line break, so the box keeps the file's line layout for
        ' Update_sequences.
        FileOpen(1, filename1, OpenMode.Input)
        While Not EOF(1)
            line = LineInput(1) + vbNewLine
            TextBox9.AppendText(line)
        End While
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Reads the file twice: once to count lines, once to read them. Each line has tab-separated
    ''' fields: mass first, and the third field, where there is one, is a time in minutes stored in
    ''' seconds.
    ''' </summary>
    Private Sub Load_DX_MassList(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim loadDialog As New OpenFileDialog
        loadDialog.InitialDirectory = CurDir()
        loadDialog.Multiselect = False
        loadDialog.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        If loadDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        filename2 = loadDialog.FileName
        FileOpen(1, filename2, OpenMode.Input)
        ndx = 0
        ' First pass counts lines so the arrays can be sized once.
        Do While Not EOF(1)
            LineInput(1)
            ndx = ndx + 1
        Loop
        ' Rewinds file 1 to its first byte for the second pass.
        Seek(1, 1)
        ReDim mdx(ndx)
        ReDim rtdx(ndx)
        ReDim ldx(ndx)
        For i = 1 To ndx
            ldx(i) = LineInput(1)
            sl = Split(ldx(i), vbTab)
            mdx(i) = Val(sl(0))
            ' Rows with fewer than three fields keep rtdx at 0. mdx takes the leading number of
            ' the first field.
            If UBound(sl) >= 2 Then rtdx(i) = Val(sl(2)) * 60
        Next i
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Indexes the MGF file without reading peaks. For each "BEGIN IONS" block it stores the byte
    ''' position of the next line and a precursor value, which Find_MSMS_L later uses to reopen the
    ''' file at that block.
    ''' </summary>
    Private Sub Load_MGF_File(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim loadDialog As New OpenFileDialog
        loadDialog.InitialDirectory = CurDir()
        loadDialog.Multiselect = False
        loadDialog.Filter = "mgf files (*.mgf)|*.mgf|All files (*.*)|*.*"
        If loadDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        MGF_filename = loadDialog.FileName
        FileOpen(1, MGF_filename, OpenMode.Input)
        np = 0
        nl = 0
        Do While Not EOF(1)
            line = LineInput(1)
            nl = nl + 1
            ' The line after "BEGIN IONS" is read as the precursor line; its value is the text
            ' after the first eight characters.
            If line = "BEGIN IONS" Then
                np = np + 1
                ReDim Preserve pm(np)
                ReDim Preserve pi(np)
                ReDim Preserve pc(np)
                ReDim Preserve rt(np)
                ReDim Preserve sc(np)
                ReDim Preserve ps(np)
                ReDim Preserve p1(np)
                ' Seek returns the position of the next line, so ps points at the precursor line,
                ' not at "BEGIN IONS".
                ps(np) = Seek(1)
                line = LineInput(1)
                nl = nl + 1
                pm(np) = Val(Mid(line, 9))
                ' Every spectrum is given charge 1 here, so the charge loops in Fragments_Match_L
                ' and drawR run once.
                pc(np) = 1
                p1(np) = pm(np)
            End If
        Loop
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Finds the spectrum for mass-list row ii and loads its peaks into frm, fri and frmt. It uses
    ''' the uncorrected mdx(ii), not the se-corrected mass.
    ''' </summary>
    Private Function Find_MSMS_L() As Boolean
        Find_MSMS_L = False
        MSMS_L_Found = False
        ReDim clclm(4)
        pn = 0
        ' The precursor window is pt ppm of the listed mass. For example, 2000 with pt 50 gives
        ' 0.1.
        d = mdx(ii) * pt / 1000000
        ' Every spectrum is checked; when several fall in the window, the last one wins.
        For i2 = 1 To np
            If Abs(mdx(ii) - p1(i2)) < d Then
                pn = i2
                Find_MSMS_L = True
                MSMS_L_Found = True
            End If
        Next
        If MSMS_L_Found Then
            FileOpen(4, MGF_filename, OpenMode.Input)
            Seek(4, ps(pn))
            ' Skips the precursor line and the two lines after it. Peak lines are expected to
            ' start on the fourth line.
            For i2 = 1 To 3
                LineInput(4)
            Next
            nl = 0
            ReDim frm(nl)
            ReDim fri(nl)
            ReDim frmt(nl)
            ' Peak lines are tab-separated mass and intensity. Reading stops at the first line
            ' starting with "E", which is not kept.
            Do While Not EOF(4)
                line = LineInput(4)
                nl = nl + 1
                If Mid(line, 1, 1) = "E" Then
                    nl = nl - 1
                    Exit Do
                End If
                ReDim Preserve frm(nl)
                ReDim Preserve fri(nl)
                ReDim Preserve frmt(nl)
                sl = Split(line, vbTab)
                frm(nl) = Val(sl(0))
                fri(nl) = Val(sl(1))
                ' Each peak gets its own window, frt ppm of its mass. For example, 500 with frt
                ' 500 gives 0.25.
                frmt(nl) = frm(nl) * frt / 1000000
            Loop
            nfr = nl
            FileClose(4)
            ' maxfri scales the plot in drawR; tfri is the denominator of the intensity percentage
            ' in Output.
            maxfri = 0
            tfri = 0
            For i1 = 1 To nfr
                If fri(i1) > maxfri Then maxfri = fri(i1)
                tfri = tfri + fri(i1)
            Next
        End If
    End Function

    ''' <summary>
    ''' Builds fragment ladders for both sub-sequences (i, j, k) and (p, q, r) and counts matches
    ''' against the peaks loaded by Find_MSMS_L. It needs those peaks and pn.
    ''' </summary>
    Private Sub Fragments_Match_L()
        ReDim y1(i)
        ReDim b1(i)
        ReDim b1cl(i)
        ReDim y1cl(i)
        ReDim y2(p)
        ReDim b2(p)
        ReDim b2cl(p)
        ReDim y2cl(p)
        ReDim y1c(i)
        ReDim b1c(i)
        ReDim b1clc(i)
        ReDim y1clc(i)
        ReDim y2c(p)
        ReDim b2c(p)
        ReDim b2clc(p)
        ReDim y2clc(p)
        ' b1(i3) uses the first i3 residues. m(i) - m(i-i3) is the sum of the last i3 residues, so
        ' y1 covers suffixes. The "cl" forms add CLM(CL) and the whole partner sum.
        For i3 = 1 To i - 1
            b1(i3) = m(i3, j, k) + H
            y1(i3) = m(i, j, k) - m(i - i3, j, k) + H3O
            b1cl(i3) = m(i3, j, k) + H + CLM(CL) + m(p, q, r) + H + H2O
            y1cl(i3) = m(i, j, k) - m(i - i3, j, k) + H3O + CLM(CL) + m(p, q, r) + H3O
        Next
        For i3 = 1 To p - 1
            b2(i3) = m(i3, q, r) + H
            y2(i3) = m(p, q, r) - m(p - i3, q, r) + H3O
            b2cl(i3) = m(i3, q, r) + H + CLM(CL) + m(i, j, k) + H + H2O
            y2cl(i3) = m(p, q, r) - m(p - i3, q, r) + H3O + CLM(CL) + m(i, j, k) + H3O
        Next
        ' fmc counts every ladder entry that falls within a peak's window, so one peak can add
        ' several matches. fic adds the peak intensity each time, so it can exceed tfri.
        fmc = 0
        fic = 0
        ReDim frmm(nfr)
        ReDim frmms(nfr)
        ReDim clclm(4)
        ' Each charge z in 1..pc(pn) converts a value M to (M + H*(z-1))/z. For example, 300 at
        ' z=2 gives (300+1.00783)/2 = 150.503915.
        For i4 = 1 To pc(pn)
            For i3 = 1 To i - 1
                b1c(i3) = (b1(i3) + H * (i4 - 1)) / i4
                y1c(i3) = (y1(i3) + H * (i4 - 1)) / i4
                b1clc(i3) = (b1cl(i3) + H * (i4 - 1)) / i4
                y1clc(i3) = (y1cl(i3) + H * (i4 - 1)) / i4
            Next
            For i3 = 1 To p - 1
                b2c(i3) = (b2(i3) + H * (i4 - 1)) / i4
                y2c(i3) = (y2(i3) + H * (i4 - 1)) / i4
                b2clc(i3) = (b2cl(i3) + H * (i4 - 1)) / i4
                y2clc(i3) = (y2cl(i3) + H * (i4 - 1)) / i4
            Next
            ' The four cleavage masses use each whole sub-sequence plus CLcl1 or CLcl2. A match
            ' also sets the matching clclm flag.
            If CLcl1(CL) > 0 Then
                m1clcl1 = (m(i, j, k) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                m1clcl2 = (m(i, j, k) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
                m2clcl1 = (m(p, q, r) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                m2clcl2 = (m(p, q, r) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
            End If
            For i2 = 1 To nfr
                If CLcl1(CL) > 0 Then
                    If Abs(m1clcl1 - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                        clclm(1) = True
                    End If
                    If Abs(m1clcl2 - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                        clclm(2) = True
                    End If
                    If Abs(m2clcl1 - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                        clclm(3) = True
                    End If
                    If Abs(m2clcl2 - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                        clclm(4) = True
                    End If
                End If
                ' The ladders run from 1 to length-1, so a one-residue sub-sequence contributes no
                ' b or y entries.
                For i3 = 1 To i - 1
                    If Abs(b1c(i3) - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y1c(i3) - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(b1clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y1clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                    End If
                Next
                For i3 = 1 To p - 1
                    If Abs(b2c(i3) - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y2c(i3) - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(b2clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y2clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc = fmc + 1
                        fic = fic + fri(i2)
                        frmm(i2) = True
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Formats one pair row. The space-separated field order (ii, mass, nm, theoretical mass, ppm,
    ''' "ppm", first sequence, k, j-end, second sequence, r, q-end) is what drawR splits back, so
    ''' changing it breaks drawR.
    ''' </summary>
    Private Sub Output()
        Dim ss, ss2 As String
        Dim c As Integer
        s = ""
        s = s & Format(ii, "#####") & "  " & Format(mass, "######.00  ")
        ' cmass + CLM + 2·H2O + 2·H equals the corrected mass, so the ppm is relative to it. For
        ' example, a sum 0.002 above cmass at mass 2000 gives 1.0 ppm.
        s = s & Format(nm, "####") & "  " & Format(m(i, j, k) + m(p, q, r) + CLM(CL) + H2O + H2O + H + H, "######.00000") & "  " & Format((m(i, j, k) + m(p, q, r) - cmass) / (cmass + CLM(CL) + H2O + H2O + H + H) * 1000000, "#####.0") & " ppm "
        ss = ""
        For c = 1 To i
            ss = ss & seq(j - 1 + c, k)
        Next
        s = s & "(" & seq(j - 1, k) & ")" & ss & "(" & seq(j + i, k) & ")  " & Format(k, "###") & "  " & Format(j, "###") & "-" & Format(j + i - 1, "###") & "  "
        ss2 = ""
        For c = 1 To p
            ss2 = ss2 & seq(q - 1 + c, r)
        Next
        s = s & "(" & seq(q - 1, r) & ")" & ss2 & "(" & seq(q + p, r) & ")  " & Format(r, "###") & "  " & Format(q, "###") & "-" & Format(q + p - 1, "###")
        If MSMS_L_Found Then
            ' Score: matches as a percentage of the b and y positions, 2(i-1)+2(p-1), per charge.
            ' For example, i=5, p=4 gives 14 positions, and 7 matches at charge 1 give 50. Matches
            ' of "cl" entries also count, so the score can exceed 100.
            s = s & "  " & Format(fmc / (2 * (i - 1) + 2 * (p - 1)) * 100 / pc(pn), "###") & "  " & Format(fic / tfri * 100, "###") & "  "
            If CLcl1(CL) > 0 Then
                For i1 = 1 To 4
                    ' Four characters, "1" or ".", one per clclm flag, in the same order as clclm.
                    If clclm(i1) = True Then s = s & "1" Else s = s & "."
                Next
            End If
        End If
        ListBox1.Items.Add(s)
        ' Finds the first occurrence of only the first link-site letter within each sub-sequence.
        ' It stays 0 when that letter is absent, which makes the file's absolute link position
        ' j-1.
        clp1 = 0
        For c = 1 To i
            If seq(j - 1 + c, k) = clsa(1) Then
                clp1 = c
                Exit For
            End If
        Next
        clp2 = 0
        For c = 1 To p
            If seq(q - 1 + c, r) = clsa(1) Then
                clp2 = c
                Exit For
            End If
        Next
        ' The file row starts with the original mass-list line and then repeats the pair in
        ' tab-separated form, with entry, start, end and absolute link position for each side.
        If CheckBox4.CheckState = CheckState.Checked Then
            s = ldx(ii) & vbTab
            s = s & Format(nm, "#####") & vbTab & Format(m(i, j, k) + m(p, q, r) + CLM(CL) + H2O + H2O + H + H, "######.0000") & vbTab & Format((m(i, j, k) + m(p, q, r) - cmass) / (cmass + CLM(CL) + H2O + H2O + H + H) * 1000000, "#####.0") & vbTab
            s = s & Format(k, "###") & vbTab & Format(j, "###") & vbTab & Format(j + i - 1, "###") & vbTab & Format(j + clp1 - 1, "###") & vbTab & seq(j - 1, k) & vbTab & ss & vbTab & seq(j + i, k) & vbTab
            s = s & Format(r, "###") & vbTab & Format(q, "###") & vbTab & Format(q + p - 1, "###") & vbTab & Format(q + clp2 - 1, "###") & vbTab & seq(q - 1, r) & vbTab & ss2 & vbTab & seq(q + p, r) & vbTab
            If MSMS_L_Found Then
                s = s & Format(fmc / (2 * (i - 1) + 2 * (p - 1)) * 100, "###") & vbTab & Format(fic / tfri * 100, "###") & vbTab
                If CLcl1(CL) > 0 Then
                    clclmsum = 0
                    For i1 = 1 To 4
                        If clclm(i1) = True Then
                            s = s & "1" & vbTab
                            clclmsum = clclmsum + 1
                        Else
                            s = s & "0" & vbTab
                        End If
                    Next
                    s = s & Format(clclmsum, "")
                End If
            End If
            ' Writes to file number 1, which Run opens only when CheckBox4 is checked.
            PrintLine(1, s)
        End If

    End Sub

    ''' <summary>
    ''' Accepts a sub-sequence if link sites are "all", if it starts at an entry's first residue, or
    ''' if it is one of the appended entries. Otherwise a link-site letter must occur in it.
    ''' </summary>
    Private Function CLS_Condition() As Boolean
        CLS_Condition = False
        Dim i2 As Integer
        Dim c As Integer
        If cls = "all" Then
            CLS_Condition = True
        ElseIf seq(j - 1, k) = "-" Then
            CLS_Condition = True
        ElseIf k > (npr - 3) Then
            CLS_Condition = True
        Else
            ' Without CheckBox5 the last residue is excluded. With "K", "AKR" (i=3) passes via
            ' position 2, but "ARK" passes only with CheckBox5.
            If CheckBox5.CheckState = CheckState.Checked Then i2 = 1 Else i2 = 0
            For i1 = 1 To ncls
                For c = 1 To (i - 1 + i2)
                    If seq(j - 1 + c, k) = clsa(i1) Then
                        CLS_Condition = True
                        Exit Function
                    End If
                Next
            Next
        End If
    End Function

    ''' <summary>
    ''' Requires both ends to be valid. The residue before the sub-sequence must be a digest site or
    ''' "-", and its own last residue must be a digest site or the entry must end right after it.
    ''' </summary>
    Private Function DS_Condition() As Boolean
        Dim a1, a2 As Boolean
        a1 = False
        a2 = False
        DS_Condition = False
        If ds = "all" Then
            DS_Condition = True
        ElseIf k > npr - 3 Then
            DS_Condition = True
        Else
            ' With "KR" and entry "MAKLRG", "LR" (j=4, i=2) passes: K precedes it and R is its
            ' last residue.
            If seq(j - 1, k) = "-" Then a1 = True
            If seq(j + i, k) = "-" Then a2 = True
            For i1 = 1 To nds
                If seq(j - 1, k) = dsa(i1) Then a1 = True
                If seq(j + i - 1, k) = dsa(i1) Then a2 = True
            Next
            If a1 And a2 Then DS_Condition = True
        End If
    End Function

    ''' <summary>
    ''' Counts digest-site letters inside the sub-sequence, excluding its last residue, and compares
    ''' the count with nmds. It returns True by default, so "all" and the appended entries with i=1
    ''' (count 0) pass.
    ''' </summary>
    Private Function NMDS_Condition() As Boolean
        Dim c As Integer
        NMDS_Condition = True
        If ComboBox4.SelectedIndex = 5 Then
            NMDS_Condition = True
        ElseIf nmdss = "all" Then
            NMDS_Condition = True
        Else
            ' With "KR", "AKRG" counts K and R in its first three residues, giving 2. With all
            ' twenty letters as sites, the count is i-1.
            nnmds = 0
            For i1 = 1 To nds
                For c = 1 To (i - 1)
                    If seq(j - 1 + c, k) = dsa(i1) Then nnmds = nnmds + 1
                Next
            Next
            ' Checked: at most nmds. Unchecked: exactly nmds, so 1 rejects sub-sequences with no
            ' internal site.
            If CheckBox3.CheckState = CheckState.Checked Then
                If nnmds > nmds Then NMDS_Condition = False
            Else
                If nnmds <> nmds Then NMDS_Condition = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Runs the whole search. Update_sequences and CL_Change come first so edits to the sequence
    ''' box and to User linker values take effect.
    ''' </summary>
    Private Sub Run(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call Update_sequences()
        Call CL_Change()
        ListBox1.Items.Clear()
        ' The output file is the mass-list name minus its last four characters plus "_DXMSMS.txt".
        ' For example, "list.txt" gives "list_DXMSMS.txt", so a mass list must have been loaded.
        If CheckBox4.CheckState = CheckState.Checked Then FileOpen(1, Mid(filename2, 1, Len(filename2) - 4) & "_DXMSMS.txt", OpenMode.Output)
        ' npr now includes the three appended entries, so they are filtered too; the conditions
        ' always accept them.
        ReDim mac(maxL, maxL, npr)
        npep = 0
        For k = 1 To npr
            For i = 1 To nr(k)
                For j = 1 To (nr(k) - i + 1)
                    mac(i, j, k) = False
                    ' All three conditions must hold. Nesting skips the later tests once one
                    ' fails.
                    If DS_Condition() Then
                        If CLS_Condition() Then
                            If NMDS_Condition() Then
                                mac(i, j, k) = True
                                npep = npep + 1
                            End If
                        End If
                    End If
                Next
            Next
        Next
        For ii = 1 To ndx
            ' Applies the systematic error in ppm. mdx itself stays unchanged for Find_MSMS_L.
            mass = mdx(ii) * (1 + se / 1000000)
            ' Caps the sub-sequence lengths tried. For example, mass 1500 with CLM 200:
            ' (1500-200-18.01057)/57 = 22.49, so n = 23. Lengths beyond nr(k) give empty start
            ' ranges.
            n = Int((mass - CLM(CL) - H2O) / 57) + 1
            ' cmass is the target for the two summed sub-sequence values once the linker and fixed
            ' terms are removed.
            cmass = mass - CLM(CL) - H2O - H2O - H - H
            masst = mass / 1000000 * mt
            nm = 0
            ' k skips the appended entries. Partners start at r = k, so pairs across entries are
            ' tried once, while pairs within one entry are tried in both orders, including a
            ' sub-sequence with itself.
            For k = 1 To npr - 3
                rs = k
                re = npr
                ' CheckBox1 limits partners to the "O" and "n" entries, CheckBox2 to the "i"
                ' entry, and both together to all three.
                If CheckBox1.CheckState = CheckState.Checked Then
                    rs = npr - 2
                    re = npr - 1
                End If
                If CheckBox2.CheckState = CheckState.Checked Then
                    rs = npr - 0
                    re = npr - 0
                End If
                If CheckBox1.CheckState = CheckState.Checked And CheckBox2.CheckState = CheckState.Checked Then
                    rs = npr - 2
                    re = npr - 0
                End If
                For i = 1 To n
                    For j = 1 To (nr(k) - i + 1)
                        If mac(i, j, k) Then
                            For r = rs To re
                                For p = 1 To n
                                    For q = 1 To (nr(r) - p + 1)
                                        If mac(p, q, r) Then
                                            ' Every pair within masst counts toward nm. Each match
                                            ' reopens the MGF file through Find_MSMS_L before
                                            ' Output writes the row.
                                            If Abs(m(i, j, k) + m(p, q, r) - cmass) < masst Then
                                                nm = nm + 1
                                                If Find_MSMS_L() Then Fragments_Match_L()
                                                Call Output()
                                            End If
                                        End If
                                    Next
                                Next
                            Next
                        End If
                    Next
                Next
            Next
            ' Rows with no pair are listed with a tab, so drawR's field check rejects them. The
            ' file gets the original line.
            If nm = 0 Then
                ListBox1.Items.Add(Format(ii, "#####") & vbTab & Format(mdx(ii), "######.00"))
                If CheckBox4.CheckState = CheckState.Checked Then PrintLine(1, ldx(ii))
            End If
        Next
        ListBox1.Items.Add("check is completed")
        If CheckBox4.CheckState = CheckState.Checked Then FileClose(1)
        If CheckBox4.CheckState = CheckState.Checked Then MsgBox("Total list is written to file: " & Mid(filename2, 1, Len(filename2) - 4) & "_DXMSMS.txt")
    End Sub

    ''' <summary>
    ''' Needs a selected pair row from the last Run, with sequences unchanged since then. It rebuilds
    ''' ii, i, j, k, p, q and r from that row.
    ''' </summary>
    Private Sub drawR(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim spectrumView As New Form
        Dim ListBox3 As New ListBox
        Dim ListBox2 As New ListBox
        Dim x As Integer = 20
        Dim y As Integer = 20
        Dim b1Mass, b1clMass As Double
        Dim b2Mass, b2clMass As Double
        Dim y1Mass, y1clMass As Double
        Dim y2Mass, y2clMass As Double
        Dim sl2() As String
        Dim s1, s2, s3, s4, s6, st1, st2, st3, st4, st5, st6, st7, st8 As String
        Dim c, i5 As Integer
        ' ListBox1 pads fields with runs of spaces; collapsing them lets Split return one token
        ' per field.
        line = ListBox1.SelectedItem
        Do While InStr(1, line, "  ") <> 0
            line = Replace(line, "  ", " ")
        Loop
        sl = Split(line, " ")
        ' Only a row with a pair has the fields below.
        If UBound(sl) < 11 Then Exit Sub
        ' The token positions follow the layout built in Output.
        ii = Val(sl(0))
        ppms = sl(4)
        k = Val(sl(7))
        sl2 = Split(sl(8), "-")
        j = Val(sl2(0))
        ' For "12-18", j = 12 and i = 7.
        i = Val(sl2(1)) - j + 1
        r = Val(sl(10))
        sl2 = Split(sl(11), "-")
        q = Val(sl2(0))
        p = Val(sl2(1)) - q + 1
        ' Re-runs the lookup for row ii and refills frm, frmm and the fragment arrays used below.
        If Find_MSMS_L() Then
            Fragments_Match_L()
            spectrumView.Text = "MS/MS spectrum view"
            spectrumView.Width = 950
            spectrumView.Height = 800
            spectrumView.Show()
            spectrumView.Controls.Add(ListBox3)
            ListBox3.Location = New Point(770, y)
            ListBox3.Width = 150
            ListBox3.Height = 740
            ListBox3.Font = New Font("Courier New", 8.25)
            ListBox3.HorizontalScrollbar = True
            ' Lists the raw block from the precursor line through the "E" line, which is kept
            ' here.
            FileOpen(4, MGF_filename, OpenMode.Input)
            Seek(4, ps(pn))
            Do While Not EOF(4)
                line = LineInput(4)
                ListBox3.Items.Add(line)
                If Mid(line, 1, 1) = "E" Then
                    Exit Do
                End If
            Loop
            FileClose(4)
            Dim RichTextBox1 As New RichTextBox
            spectrumView.Controls.Add(RichTextBox1)
            RichTextBox1.Location = New Point(x, 450)
            RichTextBox1.Width = 730
            RichTextBox1.Height = 300
            RichTextBox1.Font = New Font("Courier New", 8.25)
            RichTextBox1.Multiline = True
            RichTextBox1.ReadOnly = True
            ' Enough rows so the longer ladder fits; the shorter side is blanked past its end.
            Dim maxij As Integer = System.Math.Max(i, p)
            Dim slen As Integer = 9
            RichTextBox1.Clear()
            ' One text block per charge state, each followed by a blank line.
            For i4 = 1 To pc(pn)
                RichTextBox1.AppendText(Format((m(i, j, k) + m(p, q, r) + CLM(CL) + H2O + H2O + H + H + H * (i4 - 1)) / i4, "######.00000") & "  +" & Format(i4, "#") & "  " & ppms & " ppm " & vbNewLine)
                s = ""
                For c = 1 To i
                    s = s & seq(j - 1 + c, k)
                Next
                s = "(" & seq(j - 1, k) & ")" & s & "(" & seq(j + i, k) & ")  " & Format(k, "###") & "  " & Format(j, "###") & "-" & Format(j + i - 1, "###")
                If CLcl1(CL) > 0 Then
                    m1clcl1 = (m(i, j, k) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                    m1clcl2 = (m(i, j, k) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
                    s = s & "  " & Format(m1clcl1, "######.00") & "  " & Format(m1clcl2, "######.00")
                End If
                RichTextBox1.AppendText(s & vbNewLine)
                ' The red highlights use fixed character offsets from this line and from the row
                ' starts. Changing any format width or padding above moves them off their numbers.
                Dim position As Integer = RichTextBox1.TextLength
                If CLcl1(CL) > 0 Then
                    For i2 = 1 To nfr
                        If Abs(m1clcl1 - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position - 17, 8)
                            RichTextBox1.SelectionColor = Color.Red
                            ' A peak matched by several ions keeps only the label of the last
                            ' match.
                            frmms(i2) = "1clcl1+" & Trim(Str(i4))
                        End If
                        If Abs(m1clcl2 - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position - 9, 8)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "1clcl2+" & Trim(Str(i4))
                        End If
                    Next
                End If
                s = ""
                For c = 1 To p
                    s = s & seq(q - 1 + c, r)
                Next
                s = "(" & seq(q - 1, r) & ")" & s & "(" & seq(q + p, r) & ")  " & Format(r, "###") & "  " & Format(q, "###") & "-" & Format(q + p - 1, "###")
                If CLcl1(CL) > 0 Then
                    m2clcl1 = (m(p, q, r) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                    m2clcl2 = (m(p, q, r) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
                    s = s & "  " & Format(m2clcl1, "######.00") & "  " & Format(m2clcl2, "######.00")
                End If
                RichTextBox1.AppendText(s & vbNewLine)
                position = RichTextBox1.TextLength
                If CLcl1(CL) > 0 Then
                    For i2 = 1 To nfr
                        If Abs(m2clcl1 - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position - 17, 8)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "2clcl1+" & Trim(Str(i4))
                        End If
                        If Abs(m2clcl2 - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position - 9, 8)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "2clcl2+" & Trim(Str(i4))
                        End If
                    Next
                End If
                ' Rows i5 = 1..maxij-1 pair b(i5) with y(length-i5) for each sub-sequence.
                For i5 = 1 To (maxij - 1)
                    If i5 < i Then
                        b1Mass = (m(i5, j, k) + H + H * (i4 - 1)) / i4
                        b1clMass = (m(i5, j, k) + H + CLM(CL) + m(p, q, r) + H2O + H + H * (i4 - 1)) / i4
                        y1Mass = (m(i, j, k) - m(i5, j, k) + H + H2O + H * (i4 - 1)) / i4
                        y1clMass = (m(i, j, k) - m(i5, j, k) + H + H2O + CLM(CL) + m(p, q, r) + H + H2O + H * (i4 - 1)) / i4
                        s1 = Format(i5, "###")
                        s1 = s1 + Space(3 - Len(s1))
                        s2 = Format(i - i5, "###")
                        s2 = s2 + Space(3 - Len(s2))

                        st1 = Format(b1Mass, "######.00")
                        st1 = Space(slen - Len(st1)) & st1
                        st2 = Format(b1clMass, "######.00")
                        st2 = Space(slen - Len(st2)) & st2
                        st3 = Format(y1Mass, "######.00")
                        st3 = Space(slen - Len(st3)) & st3
                        st4 = Format(y1clMass, "######.00")
                        st4 = Space(slen - Len(st4)) & st4

                        s6 = "b" & s1 & seq(j - 1 + i5, k) & st1 & st2 & "  y" & s2 & seq(j + i5, k) & st3 & st4
                    Else
                        s6 = Space(48)
                        b1Mass = 0 : b1clMass = 0 : y1Mass = 0 : y1clMass = 0 ' no ions on the blank side
                    End If
                    If i5 < p Then
                        b2Mass = (m(i5, q, r) + H + H * (i4 - 1)) / i4
                        b2clMass = (m(i5, q, r) + H + CLM(CL) + m(i, j, k) + H2O + H + H * (i4 - 1)) / i4
                        y2Mass = (m(p, q, r) - m(i5, q, r) + H + H2O + H * (i4 - 1)) / i4
                        y2clMass = (m(p, q, r) - m(i5, q, r) + H + H2O + CLM(CL) + m(i, j, k) + H + H2O + H * (i4 - 1)) / i4
                        s3 = Format(i5, "###")
                        s3 = s3 + Space(3 - Len(s3))
                        s4 = Format(p - i5, "###")
                        s4 = s4 + Space(3 - Len(s4))

                        st5 = Format(b2Mass, "######.00")
                        st5 = Space(slen - Len(st5)) & st5
                        st6 = Format(b2clMass, "######.00")
                        st6 = Space(slen - Len(st6)) & st6
                        st7 = Format(y2Mass, "######.00")
                        st7 = Space(slen - Len(st7)) & st7
                        st8 = Format(y2clMass, "######.00")
                        st8 = Space(slen - Len(st8)) & st8

                        s = "    b" & s3 & seq(q - 1 + i5, r) & st5 & st6 & "  y" & s4 & seq(q + i5, r) & st7 & st8
                    Else
                        s = Space(64)
                        b2Mass = 0 : b2clMass = 0 : y2Mass = 0 : y2clMass = 0 ' no ions on the blank side
                    End If
                    s = s6 & s
                    RichTextBox1.AppendText(s & vbNewLine)
                    For i2 = 1 To nfr
                        If Abs(b1Mass - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position + 5, 9)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "1b" & Trim(Str(i5)) & "+" & Trim(Str(i4))
                        End If
                        If Abs(b1clMass - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position + 15, 9)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "1bcl" & Trim(Str(i5)) & "+" & Trim(Str(i4))
                        End If
                        If Abs(y1Mass - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position + 30, 9)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "1y" & Trim(Str(i - i5)) & "+" & Trim(Str(i4))
                        End If
                        If Abs(y1clMass - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position + 40, 9)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "1ycl" & Trim(Str(i - i5)) & "+" & Trim(Str(i4))
                        End If
                        If Abs(b2Mass - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position + 57, 9)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "2b" & Trim(Str(i5)) & "+" & Trim(Str(i4))
                        End If
                        If Abs(b2clMass - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position + 66, 9)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "2bcl" & Trim(Str(i5)) & "+" & Trim(Str(i4))
                        End If
                        If Abs(y2Mass - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position + 82, 9)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "2y" & Trim(Str(p - i5)) & "+" & Trim(Str(i4))
                        End If
                        If Abs(y2clMass - frm(i2)) < frmt(i2) Then
                            RichTextBox1.Select(position + 91, 9)
                            RichTextBox1.SelectionColor = Color.Red
                            frmms(i2) = "2ycl" & Trim(Str(p - i5)) & "+" & Trim(Str(i4))
                        End If
                    Next
                    ' Sets the start of the next row, which the offsets above are measured from.
                    position = RichTextBox1.TextLength
                Next
                RichTextBox1.AppendText("" & vbNewLine)
            Next
            Dim drawFont As New Font("Courier New", 8.25)
            ' The plot is drawn on the window's background image, which stays when the window repaints.
            Dim drawImage As New Bitmap(spectrumView.ClientSize.Width, spectrumView.ClientSize.Height)
            Dim drawGraphics As Graphics = Graphics.FromImage(drawImage)
            ' Axes: 600 px wide and 400 px tall, offset by x and y.
            drawGraphics.DrawLine(Pens.Black, x, 400 + y, 600 + x, 400 + y)
            drawGraphics.DrawLine(Pens.Black, x, y, x, 400 + y)
            Dim labelText As String
            ' Labels the top of the y axis with maxfri, with its decimals cut off.
            labelText = Str(maxfri)
            pp = InStr(labelText, ".")
            If pp > 0 Then labelText = Mid(labelText, 1, pp - 1)
            drawGraphics.DrawString(labelText, drawFont, Brushes.Black, x, y)
            For i1 = 1 To nfr
                ' x is scaled by the last peak in file order, which lands at 600 px.
                Dim xx As Integer = x + Round(frm(i1) * 600 / frm(nfr))
                Dim baseY As Integer = y + 400
                ' Heights are scaled to maxfri. For example, a peak at half of maxfri gives peakY
                ' = 20+400-200 = 220.
                Dim peakY As Integer = y + 400 - fri(i1) * 400 / maxfri
                If frmm(i1) = True Then
                    drawGraphics.DrawLine(Pens.Red, xx, baseY, xx, peakY)
                    ' peakY < 380 means a peak taller than 40 px, which is above 10% of maxfri.
                    ' Only those are labelled.
                    If peakY < 380 Then
                        labelText = Trim(Str(frm(i1)))
                        pp = InStr(labelText, ".")
                        ' Keeps two decimals of the peak mass for the label.
                        If pp > 0 Then labelText = Mid(labelText, 1, pp + 2)
                        drawGraphics.DrawString(labelText, drawFont, Brushes.Red, xx, peakY - 12)
                        ' The ion label from frmms goes just above the mass label.
                        drawGraphics.DrawString(frmms(i1), drawFont, Brushes.Red, xx, peakY - 22)
                    End If
                Else
                    drawGraphics.DrawLine(Pens.Black, xx, baseY, xx, peakY)
                End If
            Next
            ' None draws the image at the top left, unscaled, so pixel positions match the drawing
            ' code.
            spectrumView.BackgroundImageLayout = ImageLayout.None
            spectrumView.BackgroundImage = drawImage
            ' Only the Graphics and the Font are disposed. The bitmap stays in use as the window's
            ' background.
            drawGraphics.Dispose()
            drawFont.Dispose()
        Else
            MsgBox("MSMS spectrum is not found.")
        End If
    End Sub

End Class
