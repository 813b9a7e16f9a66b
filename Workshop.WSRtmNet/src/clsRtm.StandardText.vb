' Supplies captions for standard dialog buttons and labels buttons with them. It also provides
' helpers for status text, member access by name through reflection, and binary object files.
' StandardText resolves an ID in one of two ways: IDs 0 to 10, after a shift, and IDs from 800 up
' come from user32.dll string resources; all others come from built-in tables chosen by
' clsCommon.Language, with English as the fallback. BeschrifteStandardButtons maps each button's
' DialogResult to such an ID and sets its caption and an optional German tooltip; its form
' overloads only pass their Controls collection on. ReflectionValue reads a public property,
' method result or field by name and writes a property or field. SaveObjectToFile writes any
' serializable graph with BinaryFormatter, while LoadObjectFromFile reads back only graphs that
' ExceptionBinder accepts and returns Nothing otherwise.
Imports System.Windows.Forms
Imports System.Text
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary


Partial Public Module clsRtm

#Region "Verschiedenes"

    ''' <summary>
    ''' Primary language IDs of Windows, as clsCommon.Language returns them (low byte of the LCID).
    ''' </summary>
    Public Enum CommonLanguage
        ''' <summary>
        ''' Only these five values select a translated table in StandardText; any other value of
        ''' clsCommon.Language falls through to the English table under Case Else.
        ''' </summary>
        GER_DEU = &H7
        ESP_ESP = &HA
        FRA_FRA = &HC
        ITA_ITA = &H10
        NL_NLD = &H13
    End Enum

    ''' <summary>
    ''' Returns the caption for ID, or String.Empty when nothing matches. IDs 0 to 10 are shifted by
    ''' 800, so ID 3 becomes 803. Those IDs, like every ID of 800 or more, are read as string
    ''' resources from user32.dll, so their text follows the installed Windows language. Negative
    ''' IDs and IDs 11 to 799 use the built-in tables. An empty result must be treated as "no text":
    ''' unknown IDs, a missing resource and a zero module handle all end there.
    ''' </summary>
    Public Function StandardText(ByVal ID As StringIDs) As String


        ' GetModuleHandle returns the handle of a module already loaded in the process without
        ' loading it or raising its reference count, so nothing needs freeing afterwards; it is
        ' fetched on every call, even when the built-in tables answer.
        Dim hModule As IntPtr = MS.API.NativeMethods.GetModuleHandle("user32.dll")
        Dim Puffer As StringBuilder
        Dim Result As Integer

        ' Assigning to the function name sets the default result; every path that finds no text
        ' leaves this empty string in place.
        StandardText = String.Empty

        'Wenn kleiner 10 dann von Standartbuttons -> auf den Index aufaddieren
        If ID >= 0 AndAlso ID <= 10 Then ID += 800

        'Wenn Index größer 800 ist user32.dll anfragen
        If ID >= 800 Then
            ' A zero handle means user32.dll was not found in the process, and the function then
            ' returns the empty default instead of failing.
            If Not hModule = IntPtr.Zero Then
                ' The buffer capacity and the limit passed to LoadString must match; LoadString
                ' copies at most that many characters, including the terminating null, and cuts
                ' longer resources off.
                Puffer = New StringBuilder(1024)
                ' LoadString returns the number of characters copied, excluding the null, and zero
                ' when user32.dll has no string with that ID, so only a positive count is taken as
                ' a hit.
                Result = MS.API.NativeMethods.LoadString(hModule, CUInt(ID), Puffer, 1024)
                If Result > 0 Then
                    StandardText = Puffer.ToString()

                    'OK Button muss zur Verwendung als DefaultButton eine Kennung erhalten
                    If ID = StringIDs.OK Then
                        ' InStr is 1-based and returns 0 when no ampersand occurs, so an existing
                        ' access key is kept: "OK" becomes "&OK", while "&OK" stays as it is. This
                        ' check runs only on the user32 path, never on the built-in tables.
                        If InStr(StandardText, "&") = 0 Then
                            StandardText = "&" & StandardText
                        End If
                    End If
                End If
            End If

        Else

            'Wenn eigene Sprachversion vorliegt die verwenden
            Select Case clsCommon.Language
                ' Each language is a nested Select Case on ID. An ID with no case in the active
                ' table leaves the empty default, so a new ID needs a case in every table,
                ' including the English one under Case Else, or that language gets an empty
                ' caption.
                Case CommonLanguage.GER_DEU
                    Select Case ID
                        Case StringIDs.Print
                            ' On a Windows Forms control the ampersand marks the next character as
                            ' the access key and is not itself displayed, so "&Drucken" shows
                            ' Drucken with D underlined and reacts to Alt+D.
                            StandardText = "&Drucken"
                        Case StringIDs.PrintAll
                            StandardText = "&Alle drucken"
                        Case StringIDs.Preview
                            StandardText = "&Vorschau"
                        Case StringIDs.Save
                            StandardText = "&Speichern"
                        Case StringIDs.SaveAs
                            StandardText = "Speichern &unter"
                        Case StringIDs.Load
                            StandardText = "&Laden"
                        Case StringIDs.Search
                            StandardText = "&Suchen"
                        Case StringIDs.Replace
                            StandardText = "&Ersetzen"
                        Case StringIDs.New
                            StandardText = "&Neu"
                        Case StringIDs.End
                            StandardText = "Be&enden"
                        Case StringIDs.Delete
                            StandardText = "&Löschen"
                        Case StringIDs.Ready
                            StandardText = "&Fertig"
                        Case StringIDs.Apply
                            StandardText = "&Fertigstellen"
                        Case StringIDs.Back
                            ' The angle bracket is plain text; only the character after the
                            ' ampersand is the key, so "< &Zurück" shows "< Zurück" with Z as the
                            ' access key.
                            StandardText = "< &Zurück"
                        Case StringIDs.Next
                            StandardText = "&Weiter >"
                        Case StringIDs.Open
                            StandardText = "&Öffnen"
                        Case StringIDs.Select
                            StandardText = "Aus&wahl"
                        Case StringIDs.Copy
                            StandardText = "&Kopieren"
                        Case StringIDs.Edit
                            StandardText = "&Bearbeiten"
                        Case StringIDs.Add
                            StandardText = "&Hinzufügen"
                        Case StringIDs.Start
                            StandardText = "&Starten"
                        Case StringIDs.Lock
                            StandardText = "&Sperren"
                        Case StringIDs.UnLock
                            StandardText = "&Freigeben"
                        Case StringIDs.Remove
                            StandardText = "&Entfernen"
                        Case StringIDs.Show
                            StandardText = "An&zeigen"
                        Case StringIDs.Refresh
                            StandardText = "&Aktualisieren"
                        Case StringIDs.Change
                            StandardText = "&Ändern"
                        Case StringIDs.Options
                            StandardText = "&Optionen"
                        Case StringIDs.Extra
                            StandardText = "E&xtra"
                        Case StringIDs.Extended
                            StandardText = "Er&weitert"
                        Case StringIDs.Move
                            StandardText = "&Verschieben"
                        Case StringIDs.Properties
                            StandardText = "&Eigenschaften"
                        Case StringIDs.Insert
                            StandardText = "E&infügen"
                        Case StringIDs.Rename
                            StandardText = "&Umbenennen"
                    End Select
                ' Access keys are chosen per language and need not match the English ones; here
                ' Delete uses w ("Ver&weijderen") while Remove uses r ("Ve&rwijderen"), so both
                ' captions can sit on one form with different keys.
                Case CommonLanguage.NL_NLD
                    Select Case ID
                        Case StringIDs.Print
                            StandardText = "Af&drukken"
                        Case StringIDs.PrintAll
                            StandardText = "&Alles afdrukken"
                        Case StringIDs.Preview
                            StandardText = "&Voorbeeld"
                        Case StringIDs.Save
                            StandardText = "&Opslaan"
                        Case StringIDs.SaveAs
                            StandardText = "Opslaan &als"
                        Case StringIDs.Load
                            StandardText = "&Laden"
                        Case StringIDs.Search
                            StandardText = "&Zoeken"
                        Case StringIDs.Replace
                            StandardText = "&Vervangen"
                        Case StringIDs.New
                            StandardText = "&Nieuw"
                        Case StringIDs.End
                            StandardText = "&Afsluiten"
                        Case StringIDs.Delete
                            StandardText = "Ver&weijderen"
                        Case StringIDs.Ready
                            StandardText = "&Klaar"
                        Case StringIDs.Apply
                            StandardText = "Vol&tooien"
                        Case StringIDs.Back
                            StandardText = "< &Terug"
                        Case StringIDs.Next
                            StandardText = "V&olgende >"
                        Case StringIDs.Open
                            StandardText = "&Openen"
                        Case StringIDs.Select
                            StandardText = "&Selectie"
                        Case StringIDs.Copy
                            StandardText = "&Kopiëren"
                        Case StringIDs.Edit
                            StandardText = "&Bewerken"
                        Case StringIDs.Add
                            StandardText = "&Toevoegen"
                        Case StringIDs.Start
                            StandardText = "&Beginnen"
                        Case StringIDs.Lock
                            StandardText = "B&lokkeren"
                        Case StringIDs.UnLock
                            StandardText = "&Ontsluiten"
                        Case StringIDs.Remove
                            StandardText = "Ve&rwijderen"
                        Case StringIDs.Show
                            StandardText = "&Tonen"
                        Case StringIDs.Refresh
                            StandardText = "Actualise&ren"
                        Case StringIDs.Change
                            StandardText = "&Veranderen"
                        Case StringIDs.Options
                            StandardText = "&Opties"
                        Case StringIDs.Extra
                            StandardText = "E&xtra"
                        Case StringIDs.Extended
                            StandardText = "&Geanvanceerd"
                        Case StringIDs.Move
                            StandardText = "&Verplaatsen"
                        Case StringIDs.Properties
                            StandardText = "Eigens&chappen"
                        Case StringIDs.Insert
                            StandardText = "P&lakken"
                        Case StringIDs.Rename
                            StandardText = "Naam wi&jzigen"
                    End Select
                Case CommonLanguage.FRA_FRA
                    Select Case ID
                        Case StringIDs.Print
                            StandardText = "Im&primer"
                        Case StringIDs.PrintAll
                            StandardText = "Imprimer &tout"
                        Case StringIDs.Preview
                            StandardText = "&Aperçu"
                        Case StringIDs.Save
                            StandardText = "&Sauver"
                        Case StringIDs.SaveAs
                            StandardText = "Enregistrer &comme"
                        Case StringIDs.Load
                            StandardText = "&Charger"
                        Case StringIDs.Search
                            StandardText = "&Rechercher"
                        Case StringIDs.Replace
                            StandardText = "&Remplacer"
                        Case StringIDs.New
                            StandardText = "&Nouveau"
                        Case StringIDs.End
                            StandardText = "&Fin"
                        Case StringIDs.Delete
                            StandardText = "&Effacer"
                        Case StringIDs.Ready
                            StandardText = "&Prêt"
                        Case StringIDs.Apply
                            StandardText = "&Appliquer"
                        Case StringIDs.Back
                            StandardText = "< &Dos"
                        Case StringIDs.Next
                            StandardText = "&Prochain >"
                        Case StringIDs.Open
                            StandardText = "&Ouvrir"
                        Case StringIDs.Select
                            StandardText = "&Sélection"
                        Case StringIDs.Copy
                            StandardText = "&Copier"
                        Case StringIDs.Edit
                            StandardText = "É&diter"
                        Case StringIDs.Add
                            StandardText = "&Ajouter"
                        Case StringIDs.Start
                            StandardText = "&Commencer"
                        Case StringIDs.Lock
                            StandardText = "&Bloquer"
                        Case StringIDs.UnLock
                            StandardText = "&Débloquer"
                        Case StringIDs.Remove
                            StandardText = "&Supprimer"
                        Case StringIDs.Show
                            StandardText = "&Montrer"
                        Case StringIDs.Refresh
                            StandardText = "&Rafraîchir"
                        Case StringIDs.Change
                            StandardText = "&Changer"
                        Case StringIDs.Options
                            StandardText = "&Options"
                        Case StringIDs.Extra
                            StandardText = "&Supplément"
                        Case StringIDs.Extended
                            StandardText = "&Avancé"
                        Case StringIDs.Move
                            StandardText = "&Déplacer"
                        Case StringIDs.Properties
                            StandardText = "&Propriétés"
                        Case StringIDs.Insert
                            StandardText = "&Insérer"
                        Case StringIDs.Rename
                            StandardText = "&Renommer"
                    End Select
                Case CommonLanguage.ITA_ITA
                    Select Case ID
                        Case StringIDs.Print
                            StandardText = "Stam&pa"
                        Case StringIDs.PrintAll
                            StandardText = "Stampa &tutto"
                        Case StringIDs.Preview
                            StandardText = "&Visualizza"
                        Case StringIDs.Save
                            StandardText = "&Salvare"
                        Case StringIDs.SaveAs
                            StandardText = "Salva &come"
                        Case StringIDs.Load
                            StandardText = "&Caricare"
                        Case StringIDs.Search
                            StandardText = "&Ricerda"
                        Case StringIDs.Replace
                            StandardText = "&Sostituire"
                        Case StringIDs.New
                            StandardText = "&Nuovo"
                        Case StringIDs.End
                            StandardText = "&Fine"
                        Case StringIDs.Delete
                            StandardText = "&Cancellare"
                        Case StringIDs.Ready
                            StandardText = "&Pronto"
                        Case StringIDs.Apply
                            StandardText = "&Applicare"
                        Case StringIDs.Back
                            StandardText = "< &Indietro"
                        Case StringIDs.Next
                            StandardText = "&Prossimo >"
                        Case StringIDs.Open
                            StandardText = "&Aprire"
                        Case StringIDs.Select
                            StandardText = "&Selezione"
                        Case StringIDs.Copy
                            StandardText = "&Copiare"
                        Case StringIDs.Edit
                            StandardText = "&Modificare"
                        Case StringIDs.Add
                            StandardText = "&Aggiungere"
                        Case StringIDs.Start
                            StandardText = "&Iniziare"
                        Case StringIDs.Lock
                            StandardText = "&Bloccare"
                        Case StringIDs.UnLock
                            StandardText = "&Sbloccare"
                        Case StringIDs.Remove
                            StandardText = "&Rimuovere"
                        Case StringIDs.Show
                            StandardText = "&Mostra"
                        Case StringIDs.Refresh
                            StandardText = "&Rinfrescare"
                        Case StringIDs.Change
                            StandardText = "&Cambiare"
                        Case StringIDs.Options
                            StandardText = "&Opzioni"
                        Case StringIDs.Extra
                            StandardText = "E&xtra"
                        Case StringIDs.Extended
                            StandardText = "E&steso"
                        Case StringIDs.Move
                            StandardText = "&Spostare"
                        Case StringIDs.Properties
                            StandardText = "&Proprietà"
                        Case StringIDs.Insert
                            StandardText = "&Inserire"
                        Case StringIDs.Rename
                            StandardText = "&Rinominare"
                    End Select
                Case CommonLanguage.ESP_ESP
                    Select Case ID
                        Case StringIDs.Print
                            StandardText = "Im&primir"
                        Case StringIDs.PrintAll
                            StandardText = "Imprimir &todo"
                        Case StringIDs.Preview
                            StandardText = "&Vista previa"
                        Case StringIDs.Save
                            StandardText = "&Guardar"
                        Case StringIDs.SaveAs
                            StandardText = "Guardar &como"
                        Case StringIDs.Load
                            StandardText = "&Cargar"
                        Case StringIDs.Search
                            StandardText = "&Búsqueda"
                        Case StringIDs.Replace
                            StandardText = "&Reemplazar"
                        Case StringIDs.New
                            StandardText = "&Nuevo"
                        Case StringIDs.End
                            StandardText = "&Final"
                        Case StringIDs.Delete
                            StandardText = "&Borrar"
                        Case StringIDs.Ready
                            StandardText = "&Listo"
                        Case StringIDs.Apply
                            StandardText = "&Completar"
                        Case StringIDs.Back
                            StandardText = "< &Espalda"
                        Case StringIDs.Next
                            StandardText = "&Más >"
                        Case StringIDs.Open
                            StandardText = "&Abrir"
                        Case StringIDs.Select
                            StandardText = "&Selección"
                        Case StringIDs.Copy
                            StandardText = "&Copiar"
                        Case StringIDs.Edit
                            StandardText = "&Editar"
                        Case StringIDs.Add
                            StandardText = "&Añadir"
                        Case StringIDs.Start
                            StandardText = "&Comenzar"
                        Case StringIDs.Lock
                            StandardText = "&Bloquear"
                        Case StringIDs.UnLock
                            StandardText = "&Desbloquear"
                        Case StringIDs.Remove
                            StandardText = "&Quitar"
                        Case StringIDs.Show
                            StandardText = "&Mostrar"
                        Case StringIDs.Refresh
                            StandardText = "&Refrescar"
                        Case StringIDs.Change
                            StandardText = "&Cambiar"
                        Case StringIDs.Options
                            StandardText = "&Opciones"
                        Case StringIDs.Extra
                            StandardText = "E&xtra"
                        Case StringIDs.Extended
                            StandardText = "&Extendido"
                        Case StringIDs.Move
                            StandardText = "&Mover"
                        Case StringIDs.Properties
                            StandardText = "&Propiedades"
                        Case StringIDs.Insert
                            StandardText = "&Insertar"
                        Case StringIDs.Rename
                            StandardText = "&Renombrar"
                    End Select
                ' Case Else catches every language value outside the five listed, so English is
                ' used whenever clsCommon.Language reports anything else.
                Case Else 'Englisch Default
                    Select Case ID
                        Case StringIDs.Print
                            StandardText = "&Print"
                        Case StringIDs.PrintAll
                            StandardText = "Print &all"
                        Case StringIDs.Preview
                            StandardText = "Pre&view"
                        Case StringIDs.Save
                            StandardText = "&Save"
                        Case StringIDs.SaveAs
                            StandardText = "Save &as"
                        Case StringIDs.Load
                            StandardText = "&Load"
                        Case StringIDs.Search
                            StandardText = "&Search"
                        Case StringIDs.Replace
                            StandardText = "&Replace"
                        Case StringIDs.New
                            StandardText = "&New"
                        Case StringIDs.End
                            StandardText = "&End"
                        Case StringIDs.Delete
                            StandardText = "&Delete"
                        Case StringIDs.Ready
                            StandardText = "&Ready"
                        Case StringIDs.Apply
                            StandardText = "&Apply"
                        Case StringIDs.Back
                            StandardText = "< &Back"
                        Case StringIDs.Next
                            StandardText = "&Next >"
                        Case StringIDs.Open
                            StandardText = "&Open"
                        Case StringIDs.Select
                            StandardText = "&Select"
                        Case StringIDs.Copy
                            StandardText = "&Copy"
                        Case StringIDs.Edit
                            StandardText = "&Edit"
                        Case StringIDs.Add
                            StandardText = "&Add"
                        Case StringIDs.Start
                            StandardText = "&Start"
                        Case StringIDs.Lock
                            StandardText = "&Lock"
                        Case StringIDs.UnLock
                            StandardText = "&Unlock"
                        Case StringIDs.Remove
                            StandardText = "&Remove"
                        Case StringIDs.Show
                            StandardText = "&Show"
                        Case StringIDs.Refresh
                            StandardText = "&Refresh"
                        Case StringIDs.Change
                            StandardText = "&Change"
                        Case StringIDs.Options
                            StandardText = "&Options"
                        Case StringIDs.Extra
                            StandardText = "E&xtra"
                        Case StringIDs.Extended
                            StandardText = "E&xtended"
                        Case StringIDs.Move
                            StandardText = "&Move"
                        Case StringIDs.Properties
                            StandardText = "&Properties"
                        Case StringIDs.Insert
                            StandardText = "&Insert"
                        Case StringIDs.Rename
                            StandardText = "&Rename"
                    End Select
            End Select
        End If

    End Function

    'Owner muss angegeben werden!
    Public Sub BeschrifteStandardButtons _
       (ByVal ControlCollection As Control.ControlCollection, Optional ByVal ThisTooltip As ToolTip = Nothing)

        ' Walks only the direct children of ControlCollection; buttons inside a Panel, GroupBox or
        ' other container are not visited, and such a container's Controls must be passed in by a
        ' separate call.
        Dim ThisControl As Control
        Dim ThisText As String = String.Empty
        Dim ThisID As StringIDs

        ' A Nothing collection is ignored without error.
        If ControlCollection IsNot Nothing Then
            For Each ThisControl In ControlCollection
                ' TypeOf also matches classes derived from Button, so those are labeled too.
                If TypeOf ThisControl Is Button Then
                    With CType(ThisControl, Button)

                        ' Both values are reset for every button so that a button without a
                        ' matching DialogResult does not inherit the ID or tooltip of the button
                        ' before it; -1 is the marker for "no standard text".
                        ThisID = CType(-1, StringIDs)
                        ThisText = String.Empty

                        ' DialogResult.None has the value 0, so a button without a dialog result
                        ' skips the mapping and keeps its own text. For example, a button with
                        ' DialogResult.Retry gets StandardText(StringIDs.Retry) and the tooltip
                        ' "Wiederholt die Aktion".
                        If .DialogResult > 0 Then
                            Select Case .DialogResult
                                Case DialogResult.OK
                                    ThisID = StringIDs.OK
                                    ThisText = "Auswahl bestätigen"
                                ' Abort gets the same caption and tooltip as Cancel; there is no
                                ' separate ID for it.
                                Case DialogResult.Cancel, DialogResult.Abort
                                    ThisID = StringIDs.Cancel
                                    ThisText = "Schließt dieses Fenster"
                                Case DialogResult.Ignore
                                    ThisID = StringIDs.Ignore
                                    ThisText = "Ignoriert diesen Vorgang"
                                Case DialogResult.No
                                    ThisID = StringIDs.No
                                    ThisText = "Die Antwort lautet Nein"
                                Case DialogResult.Retry
                                    ThisID = StringIDs.Retry
                                    ThisText = "Wiederholt die Aktion"
                                Case DialogResult.Yes
                                    ThisID = StringIDs.Yes
                                    ThisText = "Die Antwort lautet Ja"
                            End Select
                        End If

                        ' Only buttons that received a standard ID have their text replaced; all
                        ' others keep the caption set in the designer.
                        If ThisID > -1 Then
                            .Text = StandardText(ThisID)
                            If ThisID = StringIDs.OK Then .Text = "&" & .Text
                        End If

                        ' A tooltip is only filled in where the button has none yet, so one set in
                        ' the designer or by an earlier call wins; a button without a standard ID
                        ' passes its empty ThisText here.
                        If ThisTooltip IsNot Nothing Then
                            If String.IsNullOrEmpty(ThisTooltip.GetToolTip(ThisControl)) Then
                                ThisTooltip.SetToolTip(ThisControl, ThisText)
                            End If
                        End If

                    End With
                End If
            Next
        End If
    End Sub

    'Owner muss angegeben werden!
    Public Sub BeschrifteStandardButtons _
        (ByVal FormUC As WSFormUC, Optional ByVal ThisTooltip As ToolTip = Nothing)

        ' Passes the control's direct children on; FormUC must not be Nothing, since its Controls
        ' property is read without a check.
        BeschrifteStandardButtons(FormUC.Controls, ThisTooltip)

    End Sub

    'Owner muss angegeben werden!
    Public Sub BeschrifteStandardButtons _
        (ByVal Frm As Form, Optional ByVal ThisTooltip As ToolTip = Nothing)

        ' Same for a Form; nested containers of the form are still not visited.
        BeschrifteStandardButtons(Frm.Controls, ThisTooltip)

    End Sub

    '########################################################
    'Bezeichnung  SetMessage()
    '--------------------------------------------------------
    'Beschreibung
    '   Mich wundert das Net so was nicht im statusbar-Control
    '   als aync vorhanden ist...

    'Rückgabewert Boolean
    '########################################################
    Public Function SetMessage(ByVal Message As String, ByVal Ctrl As Control) As Boolean

        ' Starts as False, so a call without a control reports failure.
        SetMessage = False

        If Ctrl IsNot Nothing Then


            ' The error handler is installed only once a control exists; from here any runtime
            ' error jumps to Fehler, which sets False and resumes with the statement after the one
            ' that failed.
            On Error GoTo Fehler

            ' In debug mode the control's type and its parent's name are shown in a message box
            ' before the text is written.
            If rtmMain.DebugMode Then MsgBox(TypeName(Ctrl) & " : " & Ctrl.Parent.Name, MsgBoxStyle.Information, "SetMessage")

            ' True is set before the write, so the result ends up False only if the write below
            ' raises and Fehler runs.
            SetMessage = True

            ' TypeName returns the runtime class name, so only an object whose class is named
            ' exactly StatusBar takes this branch; a class derived from StatusBar under another
            ' name gets its Text set instead.
            If UCase(TypeName(Ctrl)) = "STATUSBAR" Then
                If rtmMain.DebugMode Then MsgBox("Statusbar Panel 1" & vbCr & Message)
                ' Only the first panel receives the message; a StatusBar with no panels raises an
                ' error here, which Fehler turns into a False result.
                CType(Ctrl, StatusBar).Panels(0).Text = Message
            Else
                ' Any other control shows the message through its Text property, for example a
                ' Label or a TextBox.
                Ctrl.Text = Message
            End If

        Else

            ' Without a control nothing is written; in debug mode the lost message is shown in a
            ' box instead.
            If rtmMain.DebugMode Then MsgBox("Kein Control für """ & Message & """", MsgBoxStyle.Critical, "SetMessage")

        End If

        'Das Repaint läuft manchmal in eine Endlosschleife...
        On Error Resume Next


        ' Errors are ignored from here on, so a failing Refresh never changes the result; a
        ' missing control ends the call here with False.
        If Ctrl Is Nothing Then Exit Function

        'Das folgende repaint ist notwendig falls mehrere Listenfelder gelöscht werden. 
        'Hier entsteht manchmal eine Endlosschleife weshalb mit ResumeNext gearbeitet werden muss!!!
        Ctrl.Refresh()

        ' Exit Function keeps normal flow from running into the Fehler block below.
        Exit Function

' Reached only through On Error GoTo while the handler set above is active.
Fehler:

        SetMessage = False
        ' Resume Next continues after the failing statement, so the rest of SetMessage, including
        ' the refresh, still runs.
        Resume Next

    End Function


    'Aufgabe -> Greift über Varianten auf beliebig verschachtelte Properts zu
    'Rückgabe-> Gefüllter Warianttyp
    'Parameter
    'Klasse          -> Objekt welches untersucht werden soll
    'ReflectionName  -> Name des Properts/Methode
    'Parameters      -> Übergabefelder bei ReflectionName=Methode
    Public Property ReflectionValue(ByVal Klasse As Object, ByVal ReflectionName As String, ByVal ParamArray Parameters() As Object) As Object

        Get
            ' The lookup order is property, then method, then field, each by exact name among
            ' public members. A later step runs only while Result is still Nothing, so a member
            ' that legitimately returns Nothing lets the search move on. Example: with a public
            ' field Count and no property or method of that name, the first two steps find nothing
            ' and the field's value is returned.
            Dim PropInfo As PropertyInfo = Nothing
            Dim MethodInfo As MethodInfo = Nothing
            Dim ReflectionField As FieldInfo = Nothing

            Dim Result As Object = Nothing

            ' With Klasse Nothing no lookup runs and the result is Nothing.
            If Not Klasse Is Nothing Then

                Try

                    ' GetProperty raises AmbiguousMatchException when several public properties
                    ' share the name, such as overloaded indexers; any other exception leaves
                    ' PropInfo at Nothing.
                    PropInfo = Klasse.GetType.GetProperty(ReflectionName)

                Catch ex As Exception
                    ' First cannot fail here, because an ambiguity means at least one property of
                    ' that name exists; the first one GetProperties lists is used.
                    If TypeOf (ex) Is System.Reflection.AmbiguousMatchException Then
                        PropInfo = Klasse.GetType.GetProperties.First _
                            (Function(n As PropertyInfo) n.Name = ReflectionName)
                    End If
                Finally

                    ' Running in Finally lets this block handle both a direct hit and the
                    ' ambiguous case.
                    If Not PropInfo Is Nothing Then

                        'Resultat von Property
                        Try
                            ' GetValue without index arguments raises for an indexed property. The
                            ' error is swallowed and the getter is tried with Parameters below:
                            ' for Item(index) with Parameters = {2}, GetValue fails, and the
                            ' getter is invoked as Item(2).
                            Result = PropInfo.GetValue(Klasse)
                        Catch ex As Exception
                            Result = Nothing
                        End Try

                        'Resultat von Methode
                        If Result Is Nothing Then

                            Try
                                ' GetMethod is the property's get accessor, or Nothing for a
                                ' write-only property, which skips the call below.
                                MethodInfo = PropInfo.GetMethod
                            Catch ex As Exception
                                MethodInfo = Nothing
                            End Try

                            Try
                                ' Invoke needs Parameters to match the accessor's parameter count
                                ' and types; a mismatch raises and is caught here, leaving Result
                                ' at Nothing.
                                If Not MethodInfo Is Nothing Then Result = MethodInfo.Invoke(Klasse, Parameters)
                            Catch ex As Exception
                                Result = Nothing
                            End Try
                        End If

                    End If

                End Try

                'Wenn kein Propetry dann Resultat von Methode
                If Result Is Nothing Then


                    ' Unlike the property step, the Invoke in the Finally below is not caught. An
                    ' exception thrown by the method, which reflection wraps in a
                    ' TargetInvocationException, or a parameter mismatch reaches the caller of the
                    ' getter.
                    Try
                        MethodInfo = Klasse.GetType.GetMethod(ReflectionName)
                    Catch ex As Exception
                        If TypeOf (ex) Is System.Reflection.AmbiguousMatchException Then
                            ' With overloaded methods GetMethod is ambiguous, and the first method
                            ' with that name that GetMethods lists is then invoked with
                            ' Parameters.
                            MethodInfo = Klasse.GetType.GetMethods.First _
                                (Function(n As MethodInfo) n.Name = ReflectionName)
                        End If

                    Finally
                        'Resultat von Methode
                        If Not MethodInfo Is Nothing Then Result = MethodInfo.Invoke(Klasse, Parameters)
                    End Try
                End If


                'Wenn immer noch kein Resultat dann Resultat von Feld
                If Result Is Nothing Then

                    Try
                        ' Fields are the last step; a field whose value is Nothing ends the search
                        ' with Nothing.
                        ReflectionField = Klasse.GetType.GetField(ReflectionName)
                    Catch ex As Exception
                        If TypeOf (ex) Is System.Reflection.AmbiguousMatchException Then
                            ReflectionField = Klasse.GetType.GetFields.First _
                                (Function(n As FieldInfo) n.Name = ReflectionName)
                        End If

                    Finally
                        ' Reading a field needs no arguments, so Parameters play no part here.
                        If Not ReflectionField Is Nothing Then Result = ReflectionField.GetValue(Klasse)
                    End Try

                End If

            End If


            ' Nothing is returned both when no member matches and when the member's value is
            ' Nothing; callers cannot tell these apart.
            Return Result

        End Get

        Set(ByVal value As Object)

            ' The setter is used as ReflectionValue(obj, name) = value; a Nothing target is
            ' silently ignored.
            If Not Klasse Is Nothing Then

                ' Unlike Get, there is no handling of AmbiguousMatchException here, so an
                ' overloaded name raises to the caller; Parameters are not used when setting.
                Dim PropInfo As PropertyInfo = Klasse.GetType.GetProperty(ReflectionName)

                If Not PropInfo Is Nothing Then
                    ' SetValue raises when value does not fit the property type or the property
                    ' has no setter; neither case is caught.
                    PropInfo.SetValue(Klasse, value)
                Else

                    ' A public field is tried only when no property of that name exists.
                    Dim ReflectionField As FieldInfo = Klasse.GetType.GetField(ReflectionName)

                    If Not ReflectionField Is Nothing Then
                        ' If neither a property nor a field matches, the assignment does nothing
                        ' and reports nothing.
                        ReflectionField.SetValue(Klasse, value)
                    Else

                    End If

                End If

            Else

            End If

        End Set

    End Property

    ''' <summary>
    ''' Returns the deserialized graph, or Nothing when the file does not exist or reading fails for
    ''' any reason; errors are not reported. The graph may contain only Exception types and the
    ''' helper types ExceptionBinder lists, so an object saved by SaveObjectToFile loads back only
    ''' if it is such an exception.
    ''' </summary>
    Public Function LoadObjectFromFile(ByVal File As String) As Object

        LoadObjectFromFile = Nothing
        Dim Stream As Stream = Nothing

        ' A file removed between this check and the open below makes the FileStream constructor
        ' raise, which is caught and also yields Nothing.
        If My.Computer.FileSystem.FileExists(File) Then
            Try

                ' This FileStream overload opens with read-write access, so a read-only file or
                ' one locked by another process fails to open and the result is Nothing.
                Stream = New FileStream(File, FileMode.Open)
                ' The Binder is asked about every type named in the stream before an instance is
                ' created, and its exception aborts Deserialize.
                Dim Formatter As New BinaryFormatter With {.Binder = New ExceptionBinder}
                ' Deserialize reads one object graph from the current position, which here is the
                ' start of the file.
                LoadObjectFromFile = Formatter.Deserialize(Stream)

            Catch ex As Exception

            Finally
                ' Stream is still Nothing when the FileStream constructor failed, so Close is only
                ' called on a stream that was opened.
                If Stream Is Nothing Then
                Else
                    Stream.Close()
                End If

            End Try
        End If

    End Function

    ''' <summary>
    ''' Lässt beim Laden nur Ausnahmen zu, wie LoadFromFile sie liest, samt den Hilfstypen, die eine
    ''' Ausnahme für ihre Data-Einträge und Zusatzdaten mitschreibt. Jeder andere Typ bricht das Laden ab.
    ''' </summary>
    Private Class ExceptionBinder
        Inherits SerializationBinder

        ''' <summary>
        ''' Entries are compared with Type.FullName, which writes nested types with a plus sign, as
        ''' in the second entry; new entries must match that form exactly.
        ''' </summary>
        Private Shared ReadOnly Begleittypen As String() = {"System.Collections.ListDictionaryInternal", "System.Collections.ListDictionaryInternal+DictionaryNode", "System.Runtime.Serialization.SafeSerializationManager"}

        ''' <summary>
        ''' BinaryFormatter calls this with the assembly and type name recorded in the stream;
        ''' returning a Type lets it create an instance of that type.
        ''' </summary>
        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            ' Type.GetType with an assembly-qualified name returns Nothing when the type is not
            ' found, and that case counts as rejected.
            Dim T As Type = Type.GetType(typeName & ", " & assemblyName)
            ' Any class derived from Exception passes, from any assembly, as do the listed helper
            ' types. For example, an InvalidOperationException is accepted, while a
            ' System.Collections.Hashtable is neither an exception nor listed and is rejected.
            If T IsNot Nothing AndAlso (GetType(Exception).IsAssignableFrom(T) OrElse Begleittypen.Contains(T.FullName)) Then Return T
            ' This exception leaves Deserialize; LoadObjectFromFile catches it and returns
            ' Nothing.
            Throw New SerializationException("Typ " & typeName & " wird nicht geladen.")
        End Function
    End Class

    ''' <summary>
    ''' Writes Obj as a BinaryFormatter graph and returns True on success; False means creating the
    ''' file or serializing failed, in which case a partly written file can remain.
    ''' </summary>
    Public Function SaveObjectToFile(ByVal Obj As Object, ByVal File As String) As Boolean

        Dim Stream As Stream = Nothing

        'Object sichern
        If My.Computer.FileSystem.FileExists(File) Then My.Computer.FileSystem.DeleteFile(File)
        ' The existing file is deleted before this Try, so a failing delete, for example on a
        ' locked file, raises to the caller instead of returning False.
        Try

            ' FileMode.Create creates the file, or truncates it if it exists again by the time of
            ' this call.
            Stream = New FileStream(File, FileMode.Create)
            Dim Formatter As New BinaryFormatter
            ' Every object in the graph must be of a serializable type; otherwise a
            ' SerializationException is raised and caught below.
            Formatter.Serialize(Stream, Obj)

        Catch ex As Exception
            ' Returning inside Try still runs the Finally block, so the stream is closed on this
            ' path too.
            Return False

        Finally
            ' Stream is Nothing when the file could not be created, and Close is then skipped.
            If Stream Is Nothing Then
            Else
                Stream.Close()
            End If

        End Try

        ' Reached only after Serialize completed and the stream was closed.
        Return True

    End Function

#End Region


End Module
