Imports ValnoVia.My
Imports ValnoVia.Tests.ProgramFixture

<Collection("Program")>
Public Class FrmMainTests
    <Fact>
    Public Sub StartShowsMainWindowInSavedLanguage()
        Ui(Sub()
               Assert.Equal("FrmMain", MyProject.Forms.FrmMain.Name)
               Assert.True(MyProject.Forms.FrmMain.IsMdiContainer)
               Assert.Equal("B&estand", MyProject.Forms.FrmMain.mnuFile.Text)
               Assert.Equal("Selecteer de bestanden om samen te voegen.", ValnoVia.OtherText(0))
               Assert.False(MyProject.Forms.FrmMain.mnuFileClose.Enabled)
           End Sub)
    End Sub
End Class
