' Holds the program's interface texts in German and English and returns the variant that matches
' the culture of the thread that creates the object. The constructor picks the language once. It
' then fills a hashtable that maps each lookup key to a two-element string array. GetString later
' picks one element of that array by the stored language index. The language cannot change after
' construction, so following a later culture change needs a new instance. Unknown keys come back
' unchanged, so callers can pass literal German text as its own key.
Imports System.Globalization

Public Class clsLanguage
    ''' <summary>
    ''' Language index used to pick an element of each stored array: 0 is German, 1 is English. It
    ''' is set only in the constructor, so every lookup on one instance returns the same language.
    ''' </summary>
    Private ReadOnly lcSprachID As Integer
    ''' <summary>
    ''' Maps a key string to a two-element String array holding the German text first and the
    ''' English text second. The default Hashtable comparison is case-sensitive, so "löschen" and
    ''' "Löschen" are separate entries.
    ''' </summary>
    Private htLanguageData As New Hashtable

    'Define the menu's as language strings even every menu item get translated in the main form parallel
    Public Sub New()
        ' The culture is read from the thread that runs the constructor, not from the thread that
        ' later calls GetString.
        Dim cultlocal As String = Threading.Thread.CurrentThread.CurrentCulture.Name
        Dim cultnew As New CultureInfo(cultlocal)

        ' Only the language part is compared, so every German regional culture maps to German. For
        ' example, de-DE, de-AT and de-CH all report "deu" and give index 0. Any other language,
        ' such as fr-FR ("fra"), falls back to English with index 1.
        Select Case cultnew.ThreeLetterISOLanguageName()
            Case "deu"
                lcSprachID = 0
            Case Else
                lcSprachID = 1
        End Select

        ' Keys ending in _Item or _MenuItem hold menu captions. Each key must be added only once,
        ' because Hashtable.Add throws on a duplicate key and the constructor would then fail.
        htAddString("LoginLogout_Item", "Login/Ende", "Login/Exit")
        htAddString("Login_Item", "Login", "Login")
        htAddString("Logout_Item", "Logout", "Logout")
        htAddString("Passwort_Item", "Kennwort", "Password")
        htAddString("Setup_Item", "Grundeinstellungen", "Standard settings")
        htAddString("Connect_Item", "Verbindung", "Connect")
        htAddString("Ende_Item", "Ende", "Exit")
        htAddString("Logbuch_Item", "Logbuch", "Logbook")
        htAddString("LogbuchExport_Item", "Export", "Export")
        htAddString("LogbuchSichtbar_Item", "anzeigen", "visible")
        htAddString("UserState_Item", "Benutzerdaten", "Account")
        htAddString("Antwort", "Netzwerklaufzeit", "Network Response")
        htAddString("TrxClientInfo_Item", "über TrxClient ...", "via TrxClient ...")
        htAddString("Global_MenuItem", "Allgemein", "Global")
        htAddString("FKeys_MenuItem", "Funktionstasten", "F-Keys")
        htAddString("SpeicherToolStripMenuItem", "Speicher", "Memory")

        ' Both variants end in a space and an unfinished phrase, so they read correctly only when
        ' further text is appended after them.
        htAddString("NoValidOperatingSystem", "Diese Version läuft nur auf ", "This version is running only with ")
        ' The trailing space lets a sender name follow directly when the strings are concatenated.
        htAddString("MessageFrom", "Mitteilung von ", "Message from ")
        htAddString("TrxClient2Server", "TrxClient nicht kompatibel zu Station !", "TrxClient no compatibel to s !")
        htAddString("UpdateApplication", "Aktualisieren Sie bitte die Applikation", "Please update application")
        htAddString("Verzeichnis", "Verzeichnis", "Directory")
        ' From here on, most keys equal their German text, so a missing entry still shows sensible
        ' German through the fallback in GetString.
        htAddString("existiert nicht", "existiert nicht", "not exist")
        htAddString("Acrobat Reader ist nicht installiert!", "Acrobat Reader ist nicht installiert!", "Acrobat Reader is missing!")
        htAddString("'nicht gefunden!", "'nicht gefunden!", "'not found!")

        htAddString("Kennwort", "Kennwort", "Password")
        htAddString("Kennwort speichern", "Kennwort speichern", "save password")
        htAddString("Benutzer unbekannt !", "Benutzer unbekannt !", "User unknown !")
        htAddString("Benutzerrecht nicht ausreichend !", "Benutzerrecht nicht ausreichend !", "User right not sufficient !")
        htAddString("Benutzer bereits aktiv !", "Benutzer bereits aktiv !", "User already online !")
        htAddString("Es ist bereits ein Operator angemeldet !", "Es ist bereits ein Operator angemeldet !", "User with operator right already online !")
        htAddString("Es ist bereits ein SWL (aktiv) angemeldet !", "Es ist bereits ein SWL (aktiv) angemeldet !", "User with right SWL (active) already online !")
        htAddString("nicht erlaubt", "nicht erlaubt", "not valid")
        htAddString("neues Kennwort per Mail gesendet an:", "neues Kennwort per Mail gesendet an:", "new password via mail to:")
        htAddString("neues Kennwort konnte nicht per Mail gesendet werden !", "neues Kennwort konnte nicht per Mail gesendet werden !", "new password is not send via mail !")
        htAddString("neues Kennwort generieren und per Mail senden ?", "neues Kennwort generieren und per Mail senden ?", "new password create and transmit via mail?")
        ' Consent text shown before login. The English text is kept as stored; only the key
        ' matters to callers.
        htAddString("Datennutzung", "Mit einem Login erkläre ich mich mit der Speicherung und Verwendung meiner personenbezogenen Daten entsprechend Pkt. 5. der Dokumentation einverstanden.", "By logging in I declare myself with the storage and use of my personal data according to section 5. the documentation agrees.")
        htAddString("Änderung Kennwort", "Änderung Kennwort", "Change password")
        htAddString("altes Kennwort", "altes Kennwort", "old password")
        htAddString("neues Kennwort", "neues Kennwort", "new password")
        ' The key and the German value differ here ("neues" is added to the value), so callers
        ' must look up the short key, not the displayed text.
        htAddString("Wiederholung Kennwort", "Wiederholung neues Kennwort", "repeat new password")
        htAddString("altes und neues Kennwort identisch", "altes und neues Kennwort identisch", "old and new password identical")
        htAddString("Kennwortwiederholung nicht gleich", "Kennwortwiederholung nicht gleich", "password repeate not equal")
        htAddString("Kennwort verletzt Regel", "Kennwort verletzt Regel", "password rule error")
        htAddString("Kennwort ungültig", "Kennwort ungültig", "invalid password")
        htAddString("Kennwort geändert", "Kennwort geändert", "password changed")
        htAddString("Kennwortregel:", "Kennwortregel:", "password rule:")
        ' These entries only describe the password rule for display; this class does not check
        ' passwords against it.
        htAddString(" - minimal 6 Zeichen", " - minimal 6 Zeichen", " - min 6 Character")
        htAddString(" - maximal 80 Zeichen", " - maximal 80 Zeichen", " - max 80 Character")
        htAddString(" - das eigene Call darf nicht enthalten sein", " - das eigene Call darf nicht enthalten sein", " - call is not element")
        htAddString("anzeigen", "anzeigen", "view")

        htAddString("Logbuch Export", "Logbuch Export", "Logbook Export")
        htAddString("Beginn", "Beginn", "Begin")
        htAddString("Ende", "Ende", "Finish")
        htAddString("Abbruch", "Abbruch", "Abort")
        htAddString("Export von ", "Export von ", "Export of ")
        htAddString("ausgeführt", "ausgeführt", "executed")
        htAddString("alle QSO's", "alle QSO's", "all QSO's")
        htAddString("QSO's ohne QSL-Versand", "nur QSO's ohne QSL-Versand", "only QSO's without QSL sent")
        ' The key describes marking QSL sending after export, while the shown text asks to enter a
        ' date. Lookups must use the key exactly as written here.
        htAddString("QSL-Versand nach Export markieren", "Datum für QSL-Versand eintragen", "set date for QSL sent")

        htAddString("Mitglieds-Status", "Mitglieds-Status", "State of Member")
        htAddString("unbefristet", "unbefristet", "unlimited")
        htAddString("befristet bis", "befristet bis", "limited to")

        htAddString("Netzwerk", "Netzwerk", "Network")
        htAddString("Audio_Empfang", "Audio Empfang über", "Audio receive via")
        htAddString("Anzeige Antwortzeit", "Anzeige Antwortzeit", "Display of response time")
        htAddString("PTT - Steuerung", "PTT - Steuerung", "PTT - Control")
        htAddString("Space Taste", "Space Taste", "Space key")
        htAddString("externe Taste", "externe Taste", "external key")
        htAddString("nur wenn TrxClient aktiv", "nur wenn TrxClient aktiv", "only is active TrxClient")
        htAddString("auch wenn TrxClient inaktiv", "auch wenn TrxClient inaktiv", "also if TrxClient inactive")
        htAddString("Pfad QSO - Record", "Pfad QSO - Record", "Path QSO - Record")
        htAddString("löschen", "löschen", "erase")

        htAddString("Mithörton", "Mithörton", "Sidetone")
        htAddString("Lautstärke", "Lautstärke", "Volume")
        ' Key CW_Support returns a warning sentence, not a label, in both languages.
        htAddString("CW_Support", "CW wird von Station nicht unterstützt !!", "CW is not supported by the station !!")
        htAddString("Puffer:", "Puffer:", "Buffer:")
        htAddString("QRG mit Mausrad", "QRG mit Mausrad", "QRG with mousewheel")
        htAddString("Sendefreigabe", "Sendefreigabe", "Transmit Release")
        htAddString("Mode Bedienelement", "Mode Bedienelement", "Mode control")
        htAddString("VFO Rad", "VFO Rad", "VFO wheel")

        htAddString("Mitteilung an", "Mitteilung an", "Message to")
        htAddString("Mitteilung an alle Benutzer", "Mitteilung an alle Benutzer", "Message to all users")

        htAddString("Status", "Status", "State")
        ' The key carries "-Zeit", but both languages display just "Connect".
        htAddString("Connect-Zeit", "Connect", "Connect")
        htAddString("IP-Adresse", "IP-Adresse", "IP-Address")
        htAddString("Antwort (ms)", "Antwort (ms)", "Response (ms)")
        htAddString("Antenne", "Antenne", "Antenna")

        htAddString("Tel:", "Tel:", "Phone:")

        htAddString("Benutzer", "Benutzer", "User")
        htAddString("Meldungen", "Meldungen", "Messages")
        htAddString("StartPhase", "Station wird gestartet", "Station is started")

        htAddString("Speicher", "Speicher", "Memory")
        htAddString("Löschen", "Löschen", "Clear")
        htAddString("Speichern", "Speichern", "Save")
        htAddString("Senden", "Senden", "Transmit")
        htAddString("Abbrechen", "Abbrechen", "Abort")

        ' Disclaimer paragraph, stored as one entry so it is shown as a single block.
        htAddString("AboutInfo", "Diese Software wurde vom Autor mit großer Sogfalt erstellt, es besteht jedoch keinerlei Gewährleistung für Funktionalität. Eine Haftung für eventuelle Folgeschäden wird grundsätzlich ausgeschlossen.", "This software was created with great care by the author, but there is no guarantee for functionality. Liability for any consequential damage is fundamentally excluded.")

        htAddString("CBox_MyCall_QSO", "QSO mit OP-Call", "QSO with op-call")

        htAddString("HLab_Date", "Datum", "Date")
        htAddString("HLab_Time", "Zeit", "Time")
        htAddString("HLab_Country", "Land", "Country")
        htAddString("HLab_Comment", "Kommentar", "Comment")
        htAddString("HLab_Power", "Leistung", "Power")
        htAddString("HLab_Antenna", "Ant.", "Ant.")
        htAddString("HLab_Direction", "Richtung", "Direction")

        htAddString("CBox_Club_QSL", "Club QSL erwünscht", "Club QSL desired")
        htAddString("CBox_OP_QSL", "OP QSL erwünscht", "OP QSL desired")

        ' The four Rbt_QSO_n keys are numbered 0 to 3 so they can be matched to an ordered set of
        ' choices. Keep the numbering consecutive if a choice is added.
        htAddString("Rbt_QSO_0", "alle QSO's", "any QSO's")
        htAddString("Rbt_QSO_1", "meine QSO's", "my QSO's")
        htAddString("Rbt_QSO_2", "QSO's mit Club-Call", "QSO's with club-caLL")
        htAddString("Rbt_QSO_3", "QSO's mit Call", "QSO's with call")

        htAddString("MessageDelete", "Wollen Sie den selektierten Eintrag wirklich löschen?", "Are you sure you want to delete the selected entry?")
        htAddString("CtMenue", "Löschen", "delete")
        htAddString("CBox_Volume", "Aus", "Off")

        ' This long sentence is stored twice, once under itself and once as Lab_VersionMessage.
        ' Changing one wording does not change the other.
        htAddString("Eine neue Version von TrxClient steht zum Update bereit", "Eine neue Version von TrxClient steht zum Update bereit", "new version is ready to update")
        htAddString("Netzwerk-Adresse", "Netzwerk-Adresse", "Network-Address")
        htAddString("Stationsadresse neu anlegen", "Stationsadresse neu anlegen", "create new station-address")
        htAddString("selektierte Stationsadresse löschen", "selektierte Stationsadresse löschen", "delete selected station-address")

        htAddString("Lab_VersionMessage", "Eine neue Version von TrxClient steht zum Update bereit", "new version is ready to update")
        htAddString("Btn_Download", "Download", "Download")
        htAddString("Btn_DownloadUpdate", "Download und Update", "Download and Update")
        htAddString("Btn_Exit", "Ende", "Exit")
        htAddString("Lab_HadVersionOld", "verwendete Version:", "used version:")
        htAddString("Lab_HadVersionNew", "neue Version:", "new version:")
        htAddString("Fehler bei Download !", "Fehler bei Download !", "Download-Error !")
        htAddString("Btn_PathSelect", "Download Verzeichnis", "download path")
        htAddString("CBox_InstallStart", "Update nach Download automatisch starten", "start update after download")
        htAddString("CBox_ClearInstallFile", "Downloadfile nach Update löschen", "clear downloadfile after update")

        htAddString("Download beendet!", "Download beendet!", "download finish!")
        htAddString("Kontrollsummenfehler", "Kontrollsummenfehler in Installationsfile !", "error in checksum of installfile !")

        ' The three BadAudioFormat keys form one message line by line. German and English break
        ' the sentence at different points, so the lines only make sense when shown together in
        ' order 1, 2, 3.
        htAddString("BadAudioFormat_1", "***** ungültiges Audio-Format ! *****", "***** invalid audio-format ! *****")
        htAddString("BadAudioFormat_2", "Die Audio-Files für die Funktionstatsten", "please new create audio-files")
        htAddString("BadAudioFormat_3", "F1 ... F6 müssen neu erstellt werden", "for function-keys F1 ... F6")

        ' Keys with prefix frmUD_ label the account data screen. The surrounding spaces in
        ' frmUD_State are part of the value and appear wherever it is displayed.
        htAddString("frmUD_HD", "Benutzerdaten", "Account")
        htAddString("frmUD_PWD", "Kennwort", "Password")
        htAddString("frmUD_State", " Mitglieds-Status ", " Member-State ")
        htAddString("frmUD_FirstName", "Vorname", "Firstname")
        htAddString("frmUD_LastName", "Nachname", "Lastname")
        htAddString("frmUD_Phone", "Telefon", "Phone")
        htAddString("frmUD_ChangePWD", "Kennwort ändern", "change password")
        htAddString("frmUD_Limited", "Plus ( befristet bis )", "Plus ( limited to )")
        htAddString("frmUD_Unlimited", "Plus ( unbefristet )", "Plus ( unlimited )")

    End Sub

    ''' <summary>
    ''' Returns the index chosen in the constructor, widened to an unsigned 16-bit value. It is
    ''' always 0 (German) or 1 (English).
    ''' </summary>
    Public ReadOnly Property SprachID() As UInt16
        Get
            SprachID = lcSprachID
        End Get
    End Property

    ''' <summary>
    ''' Stores both translations as one array, so German is always at index 0 and English at index
    ''' 1; that order is what GetString relies on. A duplicate key makes Add throw an
    ''' ArgumentException.
    ''' </summary>
    Private Sub htAddString(ByVal Key As String, ByVal StrGerman As String, ByVal StrEnglish As String)
        Dim temp() As String = {StrGerman, StrEnglish}
        htLanguageData.Add(Key, temp)
    End Sub

    ''' <summary>
    ''' Returns the translation for Key in the language fixed at construction. If the key is not
    ''' present, it returns Key itself, so a missing entry shows the key text instead of failing.
    ''' </summary>
    Public Function GetString(ByVal Key As String) As String
        If (htLanguageData.ContainsKey(Key)) Then
            ' The stored value is fetched as Object and indexed with lcSprachID through late
            ' binding. Since each array has exactly two elements and the index is 0 or 1, the
            ' lookup stays within range. Example: with an English culture, GetString("Ende") finds
            ' {"Ende", "Finish"} and returns element 1, "Finish".
            GetString = CType(htLanguageData(Key), Object)(lcSprachID)
        Else
            ' Example: GetString("Unbekannter Text") is not in the table and returns "Unbekannter
            ' Text" unchanged in either language.
            GetString = Key
        End If

    End Function


End Class
