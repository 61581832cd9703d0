Public Class MainDialogTests
    <Fact>
    Public Sub MainWindowOpensWithItsButtonsAndList()
        Dim dlg As MainDialog = ShowMainDialog()
        Try
            Assert.StartsWith("MITETOR-BC-Sync f. F-735 DATALOGIC Ver. ", dlg.Text)
            Assert.True(Find(Of Button)(dlg, "m_ReceiveData").Enabled)
            Assert.Equal(4, Find(Of ListView)(dlg, "m_RawData").Columns.Count)
            Assert.NotNull(Find(Of PictureBox)(dlg, "pictureBox1").Image)
        Finally
            dlg.Dispose()
        End Try
    End Sub
End Class
