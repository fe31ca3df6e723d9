Imports System.Reflection
' Forms share WinForms and libgdiplus state under Mono and crash when two threads use them.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does: the form shown, its buttons pressed, and Mono's modal dialogs
''' answered by a timer that ticks inside the dialog's own message loop.
''' </summary>
Module Ui
    ' The two test proteins as typed into the box: Mono's TextBox keeps LF line breaks.
    Public Const Proteins = ">ALPHA" & vbLf & "GASKFLEKYDR" & vbLf & ">BETA" & vbLf & "MSEKAGLLKR"

    Function NewForm() As Form1
        Dim f As New Form1()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Function Data(name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    Private Function All(c As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each child As Control In c.Controls
            found.Add(child)
            found.AddRange(All(child))
        Next
        Return found
    End Function

    ''' <summary>
    ''' Presses the button. A file dialog it opens gets path as its file name, or is cancelled
    ''' without a path; a message box is closed with OK, and its text is returned.
    ''' </summary>
    Function Press(button As Button, Optional path As String = Nothing) As String
        Dim message As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                For Each d As Form In Application.OpenForms
                    If d.Text = "Open" Then
                        t.Stop()
                        All(d).OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = path
                        All(d).OfType(Of Button)().First(Function(c) c.Text = If(path Is Nothing, "Cancel", "Open")).PerformClick()
                        Exit For
                    ElseIf d.GetType().Name = "MessageBoxForm" Then
                        t.Stop()
                        message = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
                        All(d).OfType(Of Button)().First(Function(c) c.Text = "OK").PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        t.Start()
        Try
            button.PerformClick()
        Finally
            t.Dispose()
        End Try
        Return message
    End Function

    ''' <summary>
    ''' Loads a mass list of the given masses, one line each with a time in the third field.
    ''' </summary>
    Function LoadMasses(f As Form1, ParamArray masses() As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "masses.txt")
        IO.File.WriteAllLines(path, masses.Select(Function(m) m & vbTab & "1000" & vbTab & "12.5"))
        Press(f.Button4, path)
        Return path
    End Function

    ''' <summary>
    ''' Runs the test proteins on the given masses with the test spectra loaded.
    ''' </summary>
    Function RunOnSpectra(f As Form1, ParamArray masses() As String) As String
        f.TextBox9.Text = Proteins
        LoadMasses(f, masses)
        Press(f.Button5, Data("spectra.mgf"))
        Return Run(f)
    End Function

    ''' <summary>
    ''' Runs the mass on the test spectra, selects its row, presses Spectrum and lets the window
    ''' that opens paint.
    ''' </summary>
    Function ShowSpectrum(f As Form1, mass As String) As Form
        RunOnSpectra(f, mass)
        f.ListBox1.SelectedIndex = 0
        f.Button6.PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.Cast(Of Form)().Single(Function(w) w.Text = "MS/MS spectrum view")
    End Function

    ''' <summary>
    ''' Presses Run and returns the result rows, one a line.
    ''' </summary>
    Function Run(f As Form1) As String
        f.Button1.PerformClick()
        Return String.Join(vbLf, f.ListBox1.Items.Cast(Of String)())
    End Function
End Module
