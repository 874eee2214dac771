''' <summary>
''' Applies the user-interface text for one of five languages to the application's forms. Load_lng
''' reads the shared CurrentLng code and hands the form to one per-language routine. That routine
''' looks only at the form's Name to pick a block of assignments for the main window, the active
''' graph window or the bug-report window. Those blocks write captions, menu texts and tooltips onto
''' the form instances they reference. The main-window block also refills the public OtherText array
''' with strings not tied to any control here. A routine asked only for its header fills the private
''' name, short-code and update fields and touches no control.
''' </summary>
Module modLVlng
    ''' <summary>
    ''' These header fields are written only when a per-language routine runs with GetHeader True:
    ''' display name, two-letter code and an update stamp. Each such call overwrites all three, so
    ''' they describe the last language asked for its header.
    ''' </summary>
    Private lngName As String
    Private lngNameShort As String
    Private last_update As String
    ''' <summary>
    ''' The caller chooses this language code. Load_lng compares it case-insensitively, so "FR" and
    ''' "fr" both select French. It must be assigned before Load_lng runs, because calling ToLower
    ''' on Nothing raises a NullReferenceException.
    ''' </summary>
    Public CurrentLng As String
    ''' <summary>
    ''' Eleven slots, indices 0 to 10. Every language's main-window branch fills slots 0, 1 and 2.
    ''' Dutch and Italian also blank slots 3 to 7, while the other languages leave them as they
    ''' were, and nothing here writes slots 8 to 10.
    ''' </summary>
    Public OtherText(10) As String
    ''' <summary>
    ''' Entry point that translates frmName into the current language. Only the form's Name is used
    ''' further on, so it must be frmMain, frmGraph or frmBugRapport in any letter case to have an
    ''' effect; any other name passes through with no change. Exceptions from the main and
    ''' bug-report branches are not caught and reach the caller.
    ''' </summary>
    Public Sub Load_lng(ByRef frmName As Form)

        ' Worked example: CurrentLng = "DE" lowers to "de" and calls Lng_de with GetHeader False.
        ' The controls therefore get German text, rather than only the header fields being set.
        Select Case CurrentLng.ToLower
            Case "fr"
                Lng_fr(False, frmName)
            Case "nl"
                Lng_nl(False, frmName)
            Case "de"
                Lng_de(False, frmName)
            Case "it"
                Lng_it(False, frmName)
            ' Any code without its own case, such as an empty string or "es", falls back to
            ' English, so an unknown setting still gets English text instead of being skipped.
            Case Else
                Lng_en(False, frmName)
        End Select

    End Sub
    ''' <summary>
    ''' Dutch texts. Unlike the other routines, it takes frmName ByVal and uses If/Else instead of
    ''' an early Exit Sub. Both forms behave the same, since nothing here reassigns the parameter.
    ''' </summary>
    Private Sub Lng_nl(ByVal GetHeader As Boolean, ByVal frmName As Form)
        ' Header mode fills the three private fields and skips every control assignment.
        If GetHeader Then
            lngName = "Nederlands"
            lngNameShort = "nl"
            last_update = "09-02-2018"
        Else
            ' The switch uses only the name of the passed form. The assignments below go to the
            ' FrmMain default instance, to FrmMain's active MDI child, or to the FrmBugRapport
            ' default instance, not necessarily to the object passed in.
            Select Case frmName.Name.ToLower
                Case "frmmain"
                    ' Status-strip tooltips come first, then menu captions. An ampersand marks the
                    ' next letter as the Alt access key, so "B&estand" shows an underlined e and
                    ' answers to Alt+E. Moving the ampersand in a translation changes the key
                    ' users press.
                    With FrmMain
                        .tslblX.ToolTipText = "Datum en tijd"
                        .tslblHour1.ToolTipText = "Uren teller 1"
                        .tslblHour2.ToolTipText = "Uren teller 2"
                        .tslblHour3.ToolTipText = "Uren teller 3"
                        .tslblHour4.ToolTipText = "Uren teller 4"
                        .mnuFile.Text = "B&estand"
                        .mnuFileClose.Text = "&Sluit"
                        .mnuFileCloseAll.Text = "Sluit &alles"
                        .mnuFileCombine.Text = "Sa&menvoegen"
                        .mnuFileExit.Text = "&Einde"
                        .mnuFileOpen.Text = "&Open"
                        .mnuFileSettings.Text = "Inst&ellingen"
                        .mnuFileSettingsLang.Text = "Ta&len"
                        .mnuFileSettingsLinkCsv.Text = "Link &CSV bestand"
                        .mnuHelp.Text = "&Help"
                        .mnuHelpAbout.Text = "Over ons..."
                        .mnuHelpBug.Text = "Verzend bug rapport"
                        .mnuHelpHistory.Text = "Geschiedenis"
                        .mnuHelpUpdate.Text = "Controleer op update"
                        .mnuHelpLogFile.Text = "Ga naar log bestand"
                        .mnuWindow.Text = "&Venster"
                        .mnuWindowAI.Text = "&Arrangeer de iconen"
                        .mnuWindowCascade.Text = "&Cascade"
                        .mnuWindowMin.Text = "M&inimaliseer"
                        .mnuWindowTileH.Text = "&Horizontaal tegelen"
                        .mnuWindowTileV.Text = "&Verticaal tegelen"
                    End With
                    ' OtherText is set only in this branch, so its contents follow the last
                    ' language applied to the main window, not the last form translated.
                    OtherText(0) = "Selecteer de bestanden om samen te voegen."
                    OtherText(1) = "Items"
                    OtherText(2) = "Eenheden"
                    ' Slots 3 to 7 are cleared to empty strings here. The English, German and
                    ' French main-window branches skip these slots, so after switching away from
                    ' Dutch they keep these empty values.
                    OtherText(3) = ""
                    OtherText(4) = ""
                    OtherText(5) = ""
                    OtherText(6) = ""
                    OtherText(7) = ""
                Case "frmgraph"
                    ' The graph branch targets whatever child window is active in FrmMain, so a
                    ' graph window must be the active MDI child when Load_lng runs. If no child is
                    ' active, the first member access through the With fails. If the active child
                    ' is another form type, CType throws InvalidCastException. Both are caught
                    ' below, before any graph control has changed.
                    Try
                        With CType(FrmMain.ActiveMdiChild, FrmGraph)
                            ' The button captions keep their letters spaced apart, and each
                            ' translation repeats that spacing.
                            .btnNext.Text = "V o l g e n d e"
                            .btnPrev.Text = "V o r i g e"
                            ' Options-menu items that are not assigned in this block keep whatever
                            ' text they already have.
                            .mnuGroups.Text = "&Opties"
                            .mnuGroupsG1.Text = "Digital IO"
                            .mnuGroupsG10.Text = "Teller 2"
                            .mnuGroupsG12.Text = "Totalisator 3"
                            .mnuGroupsG13.Text = "Teller 3"
                            .mnuGroupsG15.Text = "Totalisator 4"
                            .mnuGroupsG16.Text = "Teller 4"
                            .mnuGroupsG17.Text = "GSM Signaal"
                            .mnuGroupsG18.Text = "GPS Signaal"
                            .mnuGroupsG19.Text = "Radio"
                            .mnuGroupsG2.Text = "Temperatuur"
                            .mnuGroupsG3.Text = "Analoog 1"
                            .mnuGroupsG4.Text = "Analoog 2"
                            .mnuGroupsG6.Text = "Totalisator 1"
                            .mnuGroupsG7.Text = "Teller 1"
                            .mnuGroupsG9.Text = "Totalisator 2"
                            .mnuOptHideMinMax.Text = "Verberg &min/max/avg"
                        End With
                    Catch ex As Exception
                        ' Dutch logs through Debug.WriteLine, which writes only in builds that
                        ' define DEBUG; the other languages log with Console.WriteLine. Either way
                        ' the exception is swallowed and Load_lng returns normally.
                        Debug.WriteLine("lng_nl: " & ex.ToString)
                    End Try
                Case "frmbugrapport"
                    ' The default FrmBugRapport instance receives these texts, and referencing it
                    ' creates that instance if it does not exist yet. A separately constructed
                    ' FrmBugRapport passed as frmName would therefore not receive them.
                    With FrmBugRapport
                        .Label1.Text = "Probleem omschrijving:"
                        .lblMail.Text = "Email adres"
                        .lblPassword.Text = "Paswoord*"
                        .lblUsername.Text = "Gebruikersnaam*"
                        ' SetToolTip attaches each hint to its control, replacing any hint that
                        ' control already had in ToolTip1.
                        .ToolTip1.SetToolTip(.mtbPassword, "Paswoord is hashed met SHA512")
                        .ToolTip1.SetToolTip(.txtEmail, "Uw email adres voor feedback")
                        .ToolTip1.SetToolTip(.txtUsername, "Kies een gebruikersnaam als je er nog geen hebt")
                        .btnSend.Text = "Verzend het"
                        .btnTestup.Text = "Test gebruikers- naam en paswoord"
                        .chkScreenshot.Text = "Voeg screenshot toe"
                    End With
            End Select
        End If
    End Sub
    ''' <summary>
    ''' English texts, also used as the fallback for unknown codes. The branch layout matches the
    ''' other routines, but the header path ends with Exit Sub rather than an Else block.
    ''' </summary>
    Private Sub Lng_en(ByVal GetHeader As Boolean, ByRef frmName As Form)
        If GetHeader Then
            lngName = "English"
            lngNameShort = "en"
            last_update = "09-02-2018"
            ' The early return keeps a header request from also rewriting every control of the
            ' named form.
            Exit Sub
        End If
        ' frmName is ByRef here but only read, so the caller's variable is never rebound.
        Select Case frmName.Name.ToLower
            Case "frmmain"
                With FrmMain
                    .tslblX.ToolTipText = "Date and time"
                    .tslblHour1.ToolTipText = "Hour counter 1"
                    .tslblHour2.ToolTipText = "Hour counter 2"
                    .tslblHour3.ToolTipText = "Hour counter 3"
                    .tslblHour4.ToolTipText = "Hour counter 4"
                    .mnuFile.Text = "Fil&e"
                    .mnuFileClose.Text = "Clo&se"
                    .mnuFileCloseAll.Text = "Close &all"
                    .mnuFileCombine.Text = "Co&mbine"
                    .mnuFileExit.Text = "&Exit"
                    .mnuFileOpen.Text = "&Open"
                    .mnuFileSettings.Text = "S&ettings"
                    .mnuFileSettingsLang.Text = "&Languages"
                    .mnuFileSettingsLinkCsv.Text = "Link &CSV file"
                    .mnuHelp.Text = "&Help"
                    .mnuHelpAbout.Text = "About us..."
                    .mnuHelpBug.Text = "Send bug rapport"
                    .mnuHelpHistory.Text = "History"
                    .mnuHelpUpdate.Text = "Check for update"
                    .mnuHelpLogFile.Text = "Go 2 log file"
                    .mnuWindow.Text = "&Window"
                    .mnuWindowAI.Text = "&Arange icons"
                    .mnuWindowCascade.Text = "&Cascade"
                    .mnuWindowMin.Text = "M&inimize"
                    .mnuWindowTileH.Text = "Tile &Horizontal"
                    .mnuWindowTileV.Text = "Tile &Vertical"
                End With
                ' English, German and French fill only slots 0 to 2 of OtherText.
                OtherText(0) = "Select files to combine."
                OtherText(1) = "Items"
                OtherText(2) = "Units"
            Case "frmgraph"
                Try
                    ' This is the same cast as in the Dutch routine. A missing or non-graph active
                    ' child throws before any control changes.
                    With CType(FrmMain.ActiveMdiChild, FrmGraph)
                        .btnNext.Text = "N e x t"
                        .btnPrev.Text = "P r e v i o u s"
                        .mnuGroups.Text = "&Options"
                        .mnuGroupsG1.Text = "Digital IO"
                        .mnuGroupsG10.Text = "Counter 2"
                        .mnuGroupsG12.Text = "Totaliser 3"
                        .mnuGroupsG13.Text = "Counter 3"
                        .mnuGroupsG15.Text = "Totaliser 4"
                        .mnuGroupsG16.Text = "Counter 4"
                        .mnuGroupsG17.Text = "GSM Signal"
                        .mnuGroupsG18.Text = "GPS Signal"
                        .mnuGroupsG19.Text = "Radio"
                        .mnuGroupsG2.Text = "Temperatur"
                        .mnuGroupsG3.Text = "Analog 1"
                        .mnuGroupsG4.Text = "Analog 2"
                        .mnuGroupsG6.Text = "Totaliser 1"
                        .mnuGroupsG7.Text = "Counter 1"
                        .mnuGroupsG9.Text = "Totaliser 2"
                        .mnuOptHideMinMax.Text = "Hide &min/max/avg"
                    End With
                Catch ex As Exception
                    ' The full exception text, including its stack trace, goes to standard output
                    ' and is not rethrown.
                    Console.WriteLine("lng_en: " & ex.ToString)
                End Try
            Case "frmbugrapport"
                ' This block has no Try, so a failure while setting the bug-report controls
                ' propagates out of Load_lng.
                With FrmBugRapport
                    .Label1.Text = "Problem description:"
                    .lblMail.Text = "Email adress"
                    .lblPassword.Text = "Password*"
                    .lblUsername.Text = "username*"
                    .ToolTip1.SetToolTip(.mtbPassword, "Password is hashed with SHA512")
                    .ToolTip1.SetToolTip(.txtEmail, "Your email adress for feedback")
                    .ToolTip1.SetToolTip(.txtUsername, "Choose a username if you don't have allready one")
                    .btnSend.Text = "Send it"
                    .btnTestup.Text = "Test user- name and password"
                    .chkScreenshot.Text = "Add screenshot"
                End With
        End Select
    End Sub
    ''' <summary>
    ''' German texts. The layout and edge cases match the English routine, including the early
    ''' header exit and console logging in the graph branch.
    ''' </summary>
    Private Sub Lng_de(ByVal GetHeader As Boolean, ByRef frmName As Form)
        If GetHeader Then
            lngName = "Deutsch"
            lngNameShort = "de"
            last_update = "09-02-2018"
            Exit Sub
        End If
        Select Case frmName.Name.ToLower
            Case "frmmain"
                With FrmMain
                    .tslblX.ToolTipText = "Datum und Uhrzeit"
                    .tslblHour1.ToolTipText = "Stundenzähler 1"
                    .tslblHour2.ToolTipText = "Stundenzähler 2"
                    .tslblHour3.ToolTipText = "Stundenzähler 3"
                    .tslblHour4.ToolTipText = "Stundenzähler 4"
                    .mnuFile.Text = "Dat&ei"
                    .mnuFileClose.Text = "&Schließen"
                    .mnuFileCloseAll.Text = "&Alle schließen"
                    .mnuFileCombine.Text = "Ko&mbinieren"
                    .mnuFileExit.Text = "&Ende"
                    .mnuFileOpen.Text = "&Öffnen"
                    .mnuFileSettings.Text = "&Einstellungen"
                    .mnuFileSettingsLang.Text = "&Sprachen"
                    .mnuFileSettingsLinkCsv.Text = "&CSV-Datei Link"
                    .mnuHelp.Text = "&Hilfe"
                    .mnuHelpAbout.Text = "Über uns..."
                    .mnuHelpBug.Text = "Senden Bug Rapport"
                    .mnuHelpHistory.Text = "Geschichte"
                    .mnuHelpUpdate.Text = "Auf Update überprüfen"
                    .mnuHelpLogFile.Text = "Gehe zur Protokolldatei"
                    .mnuWindow.Text = "&Fenster"
                    .mnuWindowAI.Text = "&Arang icons"
                    .mnuWindowCascade.Text = "&KasKade"
                    .mnuWindowMin.Text = "M&inimieren"
                    .mnuWindowTileH.Text = "Tile &Horizontal"
                    .mnuWindowTileV.Text = "Tile &Verticaal"
                End With
                ' These are the same three OtherText slots as in English; slots 3 to 7 keep their
                ' earlier values.
                OtherText(0) = "Wählen Sie die Dateien zu kombinieren."
                OtherText(1) = "Artikel"
                OtherText(2) = "Einheiten"
            Case "frmgraph"
                Try
                    ' As in the other languages, this requires the graph window to be FrmMain's
                    ' active MDI child.
                    With CType(FrmMain.ActiveMdiChild, FrmGraph)
                        .btnNext.Text = "N ä c h t s t e r"
                        .btnPrev.Text = "Z u r ü c k"
                        .mnuGroups.Text = "&Optionen"
                        .mnuGroupsG1.Text = "Digital-IO"
                        .mnuGroupsG10.Text = "Zähler 2"
                        .mnuGroupsG12.Text = "Totalisor 3"
                        .mnuGroupsG13.Text = "Zähler 3"
                        .mnuGroupsG15.Text = "Totalisor 4"
                        .mnuGroupsG16.Text = "Zähler 4"
                        .mnuGroupsG17.Text = "GSM Signal"
                        .mnuGroupsG18.Text = "GPS-Signal"
                        .mnuGroupsG19.Text = "Radio"
                        .mnuGroupsG2.Text = "Temperatur"
                        .mnuGroupsG3.Text = "Analog 1"
                        .mnuGroupsG4.Text = "Analog 2"
                        .mnuGroupsG6.Text = "Totalisor 1"
                        .mnuGroupsG7.Text = "Zähler 1"
                        .mnuGroupsG9.Text = "Totalisor 2"
                        .mnuOptHideMinMax.Text = "Ausblenden &min/max/avg"
                    End With
                Catch ex As Exception
                    Console.WriteLine("lng_de: " & ex.ToString)
                End Try
            Case "frmbugrapport"
                With FrmBugRapport
                    .Label1.Text = "Problembeschreibung:"
                    .lblMail.Text = "Email adress"
                    .lblPassword.Text = "Passwort*"
                    .lblUsername.Text = "Benutzername*"
                    .ToolTip1.SetToolTip(.mtbPassword, "wird Kennwort gehasht mit SHA512.")
                    .ToolTip1.SetToolTip(.txtEmail, "Ihre E-mail-Adresse für Rückmeldung.")
                    .ToolTip1.SetToolTip(.txtUsername, "einen Benutzernamen wählen, wenn Sie nicht bereits eine haben.")
                    .btnSend.Text = "Versanden"
                    .btnTestup.Text = "Test Benutzername und passwort"
                    .chkScreenshot.Text = "Screenshot hinzufügen"
                End With
        End Select
    End Sub
    ''' <summary>
    ''' French texts, structured like the German and English routines.
    ''' </summary>
    Private Sub Lng_fr(ByVal GetHeader As Boolean, ByRef frmName As Form)
        If GetHeader Then
            lngName = "Français"
            lngNameShort = "fr"
            last_update = "09-02-2018"
            Exit Sub
        End If
        Select Case frmName.Name.ToLower
            Case "frmmain"
                With FrmMain
                    .tslblX.ToolTipText = "Date et heure"
                    .tslblHour1.ToolTipText = "Compteur horaire 1"
                    .tslblHour2.ToolTipText = "Compteur horaire 2"
                    .tslblHour3.ToolTipText = "Compteur horaire 3"
                    .tslblHour4.ToolTipText = "Compteur horaire 4"
                    ' Each caption carries its own access key, so the key for an item varies with
                    ' the language: here the File menu answers to Alt+E because of "Fichi&er".
                    .mnuFile.Text = "Fichi&er"
                    .mnuFileClose.Text = "F&ermer"
                    .mnuFileCloseAll.Text = "Fermer &tout"
                    .mnuFileCombine.Text = "F&usionner"
                    .mnuFileExit.Text = "&Fin"
                    .mnuFileOpen.Text = "&Ouvrir"
                    .mnuFileSettings.Text = "&Paramètres"
                    .mnuFileSettingsLang.Text = "&Langue"
                    .mnuFileSettingsLinkCsv.Text = "Lien de fichier &CSV"
                    .mnuHelp.Text = "&Aide"
                    .mnuHelpAbout.Text = "A propos de nous..."
                    .mnuHelpBug.Text = "Envoyer rapport de bogue"
                    .mnuHelpHistory.Text = "Histoire"
                    .mnuHelpUpdate.Text = "Vérifier les mises à jour"
                    .mnuHelpLogFile.Text = "Allez dans le fichier journal"
                    .mnuWindow.Text = "&Fenêtre"
                    .mnuWindowAI.Text = "Icônes &Arange"
                    .mnuWindowCascade.Text = "&Cascade"
                    .mnuWindowMin.Text = "m&inimiser"
                    .mnuWindowTileH.Text = "Tile &Horizontal"
                    .mnuWindowTileV.Text = "Tile &Verticaal"
                End With
                ' French leaves OtherText slots 3 to 7 untouched, like English and German.
                OtherText(0) = "Choisissez de combiner les fichiers."
                OtherText(1) = "Articles"
                OtherText(2) = "Unités"
            Case "frmgraph"
                Try
                    With CType(FrmMain.ActiveMdiChild, FrmGraph)
                        .btnNext.Text = "S u i v a n t"
                        .btnPrev.Text = "P r é c é d e n t"
                        .mnuGroups.Text = "&Options"
                        .mnuGroupsG1.Text = "IO numérique"
                        .mnuGroupsG10.Text = "Compteur 2"
                        .mnuGroupsG12.Text = "Totalisateur 3"
                        .mnuGroupsG13.Text = "Compteur 3"
                        .mnuGroupsG15.Text = "Totalisor 4"
                        .mnuGroupsG16.Text = "Compteur 4"
                        .mnuGroupsG17.Text = "le signal GSM"
                        .mnuGroupsG18.Text = "le signal GPS"
                        .mnuGroupsG19.Text = "Radio"
                        .mnuGroupsG2.Text = "température"
                        .mnuGroupsG3.Text = "analogue 1"
                        .mnuGroupsG4.Text = "analogue 2"
                        .mnuGroupsG6.Text = "Totalisateur 1"
                        .mnuGroupsG7.Text = "Compteur 1"
                        .mnuGroupsG9.Text = "Totalisateur 2"
                        .mnuOptHideMinMax.Text = "disparaître &min/max/avg"
                    End With
                Catch ex As Exception
                    Console.WriteLine("lng_fr: " & ex.ToString)
                End Try
            Case "frmbugrapport"
                With FrmBugRapport
                    .Label1.Text = "Symptômes:"
                    .lblMail.Text = "Adresse e-mail."
                    .lblPassword.Text = "Mot de passe*"
                    .lblUsername.Text = "Nom d'utilisateur*"
                    .ToolTip1.SetToolTip(.mtbPassword, "Mot de passe est haché avec SHA512.")
                    .ToolTip1.SetToolTip(.txtEmail, "Votre adresse e-mail des commentaires.")
                    .ToolTip1.SetToolTip(.txtUsername, "sélectionner un nom d'utilisateur, si vous ne possédez pas déjà un.")
                    .btnSend.Text = "Envoyer"
                    .btnTestup.Text = "Nom d'utilisateur et mot de passe de test"
                    .chkScreenshot.Text = "Insérer Capture d'écrqn"
                End With
        End Select
    End Sub
    ''' <summary>
    ''' Italian texts. Its header uses a lowercase display name, and its main-window branch, like
    ''' the Dutch one, also clears OtherText slots 3 to 7.
    ''' </summary>
    Private Sub Lng_it(ByVal GetHeader As Boolean, ByRef frmName As Form)
        If GetHeader Then
            lngName = "italiano"
            lngNameShort = "it"
            last_update = "09-02-2018"
            Exit Sub
        End If
        Select Case frmName.Name.ToLower
            Case "frmmain"
                With FrmMain
                    .tslblX.ToolTipText = "Data e ora"
                    .tslblHour1.ToolTipText = "Contaore 1"
                    .tslblHour2.ToolTipText = "Contaore 2"
                    .tslblHour3.ToolTipText = "Contaore 3"
                    .tslblHour4.ToolTipText = "Contaore 4"
                    .mnuFile.Text = "Fil&e"
                    .mnuFileClose.Text = "&Chiudi"
                    .mnuFileCloseAll.Text = "Chiudi &tutto"
                    .mnuFileCombine.Text = "U&nire"
                    .mnuFileExit.Text = "&Fine"
                    .mnuFileOpen.Text = "Apert&o"
                    ' This caption has no ampersand, so the settings item gets no access key in
                    ' Italian.
                    .mnuFileSettings.Text = "Istituzioni"
                    .mnuFileSettingsLang.Text = "&Lingue"
                    .mnuFileSettingsLinkCsv.Text = "Link file &CSV"
                    .mnuHelp.Text = "&Aiuto"
                    .mnuHelpAbout.Text = "A proposito di..."
                    .mnuHelpBug.Text = "Invia segnalazione di bug"
                    .mnuHelpHistory.Text = "Storia"
                    .mnuHelpUpdate.Text = "Controlla aggiornamenti"
                    .mnuHelpLogFile.Text = "Vai al file di registro"
                    .mnuWindow.Text = "&Finestra"
                    .mnuWindowAI.Text = "&Disponi icone"
                    .mnuWindowCascade.Text = "&Cascade"
                    .mnuWindowMin.Text = "R&idurre al minimo"
                    .mnuWindowTileH.Text = "Piastrelle &orizzontale"
                    .mnuWindowTileV.Text = "Piastrelle &Verticale"
                End With
                OtherText(0) = "Selezionare i file da unire."
                OtherText(1) = "Segnalazioni"
                OtherText(2) = "Unità"
                ' Because slots 3 to 7 are cleared here, switching from Italian to English, German
                ' or French leaves them empty.
                OtherText(3) = ""
                OtherText(4) = ""
                OtherText(5) = ""
                OtherText(6) = ""
                OtherText(7) = ""
            Case "frmgraph"
                Try
                    ' The active MDI child must be a FrmGraph. Otherwise the exception is written
                    ' to the console and the graph texts stay unchanged.
                    With CType(FrmMain.ActiveMdiChild, FrmGraph)
                        .btnNext.Text = "A v a n t i"
                        .btnPrev.Text = "P r e c e n d e n t e"
                        .mnuGroups.Text = "&Opzioni"
                        .mnuGroupsG1.Text = "IO digitale"
                        .mnuGroupsG10.Text = "Contatore 2"
                        .mnuGroupsG12.Text = "Tote 3"
                        .mnuGroupsG13.Text = "Contatore 3"
                        .mnuGroupsG15.Text = "Tote 4"
                        .mnuGroupsG16.Text = "Contatore 4"
                        .mnuGroupsG17.Text = "segnale GSM"
                        .mnuGroupsG18.Text = "segnale GPS"
                        .mnuGroupsG19.Text = "radio"
                        .mnuGroupsG2.Text = "temperatura"
                        .mnuGroupsG3.Text = "Analogico 1"
                        .mnuGroupsG4.Text = "Analogico 2"
                        .mnuGroupsG6.Text = "Tote 1"
                        .mnuGroupsG7.Text = "Contatore 1"
                        .mnuGroupsG9.Text = "Tote 2"
                        .mnuOptHideMinMax.Text = "Nascondi &min/max/media"
                    End With
                Catch ex As Exception
                    Console.WriteLine("lng_it: " & ex.ToString)
                End Try
            Case "frmbugrapport"
                ' In this last branch, as in the other languages, only the default FrmBugRapport
                ' instance is updated, and errors here are not caught.
                With FrmBugRapport
                    .Label1.Text = "Descrizione del problema:"
                    .lblMail.Text = "E Mail"
                    .lblPassword.Text = "Password*"
                    .lblUsername.Text = "nome utente*"
                    .ToolTip1.SetToolTip(.mtbPassword, "Password è stato eseguito l'hashing con SHA512.")
                    .ToolTip1.SetToolTip(.txtEmail, "Il tuo indirizzo e-mail per il feedback.")
                    .ToolTip1.SetToolTip(.txtUsername, "Scegliere un utente se non si dispone già.")
                    .btnSend.Text = "inviarlo"
                    .btnTestup.Text = "Username e password di prova"
                    .chkScreenshot.Text = "Aggiungere screenshot"
                End With
        End Select
    End Sub
End Module
