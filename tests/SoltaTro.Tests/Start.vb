Imports Xunit

Public Class Start
    <Fact>
    Public Sub WindowShowsStepsAndProgramVersion()
        Using Form As New Global.SoltaTro.SoltaTro()
            ' Load disables the close button through user32 before it writes the version label.
            Form.Show()
            Assert.Equal("Versione " & GetType(Global.SoltaTro.SoltaTro).Assembly.GetName().Version.ToString(), Form.lblVersione.Text)
            Assert.All({Form.imgStep_1, Form.imgStep_2, Form.imgStep_3, Form.imgStep_4, Form._imgLinea_0, Form.imgWork_1},
                       Sub(Picture) Assert.NotNull(Picture.Image))
            ' This process has no five arguments, so the worker ends at once and closes the window.
            Dim Limit As Date = Now.AddSeconds(10)
            Do Until Form.IsDisposed OrElse Now > Limit
                System.Windows.Forms.Application.DoEvents()
            Loop
            Assert.True(Form.IsDisposed)
        End Using
    End Sub
End Class
