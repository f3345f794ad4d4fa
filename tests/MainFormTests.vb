Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports Xunit

Public Class MainFormTests

    <Fact>
    Public Sub SaveAndRestoreButtonsBringBackTheTypedText()
        ' The form's file is looked up by the form's name in application data, because the buttons
        ' save without a path.
        Dim ConfigFile = Path.Combine(SpecialDirectories.CurrentUserApplicationData, "MainForm.config")
        Using Form As New MainForm
            ' Showing the form makes the buttons selectable; PerformClick raises Click only when
            ' the button can be selected.
            Form.Show()
            Dim txtNote = Form.Controls.Find("txtNote", True)(0)
            txtNote.Text = "saved note"
            DirectCast(Form.Controls.Find("btnSave", True)(0), Button).PerformClick()
            ' The buttons' panel is excluded, so its name must not appear in the file.
            Assert.DoesNotContain("pnlButtons", File.ReadAllText(ConfigFile))

            txtNote.Text = "changed"
            DirectCast(Form.Controls.Find("btnRestore", True)(0), Button).PerformClick()
            Assert.Equal("saved note", txtNote.Text)
            Form.Close()
        End Using
        File.Delete(ConfigFile)
    End Sub

End Class
