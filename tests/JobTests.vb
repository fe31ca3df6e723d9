''' <summary>
''' One test a job of the main window. Masses are worked out from Form1_Load's residue masses:
''' GASK 343.185567, MSEK 475.210069, and a CBDPS pair adds 508.08899 + 2(18.01057) + 2(1.00783).
''' </summary>
Public Class JobTests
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
End Class
