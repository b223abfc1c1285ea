''' <summary>
''' Translates the texts of the user interface into the user's UI language. The table holds German,
''' the language the forms were designed in; other languages and texts not in the table stay as
''' written. Form1 reaches it bare (through the project import), as translate.translateit and as
''' Me.translate.translateit.
''' </summary>
Public Class translate

    Private Shared ReadOnly German As New Dictionary(Of String, String)(StringComparer.Ordinal) From {
        {"Page", "Seite"}, {"of", "von"}, {"Select a File", "Datei auswählen"}, {"Documents", "Dokumente"},
        {"Images", "Bilder"}, {"All Files", "Alle Dateien"}, {"Define a Filename", "Dateinamen festlegen"},
        {"Define Image Filename", "Bilddateinamen festlegen"}, {"Please enter new Page Number:", "Bitte neue Seitennummer eingeben:"},
        {"Page Number", "Seitennummer"}, {"Attached file correctly", "Datei wurde angehängt"},
        {"File could not be attached!", "Datei konnte nicht angehängt werden!"}, {"Problem", "Problem"}, {"OK", "OK"},
        {"Created EXE file correctly", "EXE-Datei wurde erstellt"}, {"Please paste license key here", "Bitte Lizenzschlüssel hier einfügen"},
        {"Import License", "Lizenz importieren"}, {"CTRL-PgDown", "STRG-Bild ab"}, {"CTRL-PgUp", "STRG-Bild auf"},
        {"File", "Datei"}, {"Open", "Öffnen"}, {"Print", "Drucken"}, {"Save", "Speichern"}, {"Exit", "Beenden"},
        {"Document", "Dokument"}, {"Next Page", "Nächste Seite"}, {"Previous Page", "Vorherige Seite"},
        {"Delete Page", "Seite löschen"}, {"Print Page", "Seite drucken"}, {"Speak Loud", "Vorlesen"},
        {"Copy To Clipboard", "In die Zwischenablage kopieren"}, {"Add Image", "Bild einfügen"},
        {"License Info", "Lizenzinfo"}, {"A license is required for this function.", "Für diese Funktion ist eine Lizenz erforderlich."},
        {"License required", "Lizenz erforderlich"}, {"Settings", "Einstellungen"}, {"Edit", "Bearbeiten"},
        {"Show Bookmarks", "Lesezeichen anzeigen"}, {"Bookmark Page", "Seite merken"}, {"Rotate Left", "Nach links drehen"},
        {"Rotate Right", "Nach rechts drehen"}, {"Move Page Up", "Seite nach oben"}, {"Move Page Down", "Seite nach unten"},
        {"Move Page To", "Seite verschieben nach"}, {"Insert Document", "Dokument einfügen"}, {"Save Page", "Seite speichern"},
        {"Copy as Text", "Als Text kopieren"}, {"Current Page", "Aktuelle Seite"}, {"with Dialog", "mit Dialog"}}

    Public Shared Function translateit(ByVal Text As String) As String
        Dim result As String = Nothing
        If Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "de" AndAlso Text IsNot Nothing AndAlso German.TryGetValue(Text, result) Then Return result
        Return Text
    End Function

    ''' <summary>Translates the text of every item of a tool strip or menu, and of their sub-menus.</summary>
    Public Shared Sub TranslatItems(ByVal Strip As ToolStrip)
        For Each Item As ToolStripItem In Strip.Items
            TranslatItem(Item)
        Next
    End Sub

    Private Shared Sub TranslatItem(ByVal Item As ToolStripItem)
        Item.Text = translateit(Item.Text)
        Dim DropDown As ToolStripDropDownItem = TryCast(Item, ToolStripDropDownItem)
        If DropDown IsNot Nothing Then
            For Each SubItem As ToolStripItem In DropDown.DropDownItems
                TranslatItem(SubItem)
            Next
        End If
    End Sub
End Class
