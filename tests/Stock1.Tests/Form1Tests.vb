Public Class Form1Tests

    ' The master's last line is the only row of its date: the newest row is read too.
    <Fact>
    Public Sub StartLoadsTheDataFilesAndShowsTheFirstStock()
        Dim master As String = ProgramRun.Master() & "2024/02/15,1001,1,1400,1420,1380,1405,5000" & vbCrLf
        ProgramRun.Start(
            Sub(run)
                Dim f = run.Form1
                Assert.Equal(6, f.ListBox1.Items.Count)
                Assert.Equal("1001" & vbTab & "日経平均", f.ListBox1.SelectedItem)
                Assert.Equal(31, f.ListView3.Items.Count)
                Assert.Equal("2024/02/15", f.ListView3.Items(0).SubItems(1).Text)
                Assert.Equal(New Date(2024, 2, 15), f.DateTimePicker2.Value)
                Assert.Equal(31, f.Chart1.Series.Single(Function(s) s.Name = "ローソク").Points.Count)
            End Sub, "StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", master)
    End Sub

End Class
