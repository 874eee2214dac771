Imports ValnoVia.My
Imports ValnoVia.Tests.ProgramFixture

''' <summary>
''' Shares the one running program with the other test classes, so it must restore Dutch and close
''' its graph.
''' </summary>
<Collection("Program")>
Public Class LanguageTests
    ''' <summary>
    ''' Each code translates the main window, the active graph and the bug report; any other code
    ''' gives English.
    ''' </summary>
    <Fact>
    Public Sub EachLanguageTranslatesMainGraphAndBugReport()
        ' An open graph lets Load_lng's effect on graph windows be checked too.
        Dim oGraph = OpenLog(MakeLog("lng.csv", "TEMP;TAVG;TMIN;TMAX", "1;LOG;d1;20;20;19;21"))
        ' "NL" in capitals still gives Dutch, and the unknown code "xx" gives English. The Italian
        ' file menu text is the same as the English one.
        Dim oExpected As New Dictionary(Of String, String()) From {
            {"en", {"Fil&e", "&Options", "Send it"}},
            {"NL", {"B&estand", "&Opties", "Verzend het"}},
            {"de", {"Dat&ei", "&Optionen", "Versanden"}},
            {"fr", {"Fichi&er", "&Options", "Envoyer"}},
            {"it", {"Fil&e", "&Opzioni", "inviarlo"}},
            {"xx", {"Fil&e", "&Options", "Send it"}}}
        Try
            For Each oCase In oExpected
                Dim aTexts As String() = Ui(Function()
                                                 ' Sets the language and calls Load_lng on each form
                                                 ' directly, without the language menu.
                                                 ValnoVia.CurrentLng = oCase.Key
                                                 ValnoVia.Load_lng(MyProject.Forms.FrmMain)
                                                 ValnoVia.Load_lng(oGraph)
                                                 ' Touching FrmBugRapport creates its default
                                                 ' instance, which the Finally block disposes.
                                                 ValnoVia.Load_lng(MyProject.Forms.FrmBugRapport)
                                                 Return {MyProject.Forms.FrmMain.mnuFile.Text, oGraph.mnuGroups.Text, MyProject.Forms.FrmBugRapport.btnSend.Text}
                                             End Function)
                Assert.Equal(oCase.Value, aTexts)
            Next
        Finally
            Ui(Sub()
                   MyProject.Forms.FrmBugRapport.Dispose()
                   ' Clicking Dutch restores both the texts and the saved language for later
                   ' tests.
                   MyProject.Forms.FrmMain.mnuFileSettingsLangNl.PerformClick()
               End Sub)
            CloseGraphs()
        End Try
    End Sub
End Class
