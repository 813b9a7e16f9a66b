' Drives a one-page data-entry wizard for either section A (one plot of land) or section B
' (machinery, livestock, stocks, timber and side businesses), depending on which constructor is
' used. Go opens a frmWSAssistent, and the wizard then calls back through its events. AssLoadPage
' fills the controls from the held section object, AssValidate checks them, and AssSaveResults
' writes them back into that same object. mTyp is fixed at construction and selects the branch in
' every handler. The filled object can be read back through AbschnittA or AbschnittB, and the
' Ready and Closing events forward the wizard's state changes to listeners.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

Public Class clsEB2
    Inherits WSClass

    ''' <summary>
    ''' Two numbering schemes share this enum. apgSchritt1 is a page number, while control indexes
    ''' restart at 1 for each section: section A uses 1 to 17 (ctGrundstueck to ctBelastung) and
    ''' section B uses 1 to 5 (ctLandwirtschaft to ctNebenbetrieb). Members without an explicit
    ''' value take theirs from their position, so inserting one shifts every later index, and the
    ''' Elemente counts in Assi_AssLoadPage must be changed to match.
    ''' </summary>
    Private Enum eCtrls
        apgSchritt1 = 1
        ctGrundstueck = 1
        ctFlur
        ctGemarkung
        ctNutzungsart
        ctLage
        ctGroesse
        ctGrundbuchAG
        ctGrundbuchBezirk
        ctBlattnummer
        ctAlleinEigentum
        ctMitEigentum
        ctGemeinschaftsVerhaeltnis
        ctZwangsVersteigerung
        ctAGZwangsversteigerung
        ctAz
        ctGrundbesitzBelastet
        ctBelastung
        ctLandwirtschaft = 1
        ctVieh
        ctVorraete
        ctHolz
        ctNebenbetrieb
    End Enum

    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\EB2"
    ''' <summary>
    ''' InitAssi passes the section letter A or B as message parameter 1 for the %1 placeholder.
    ''' </summary>
    Private Const FRMCAPTION As String = "Ergänzungsblatt 2, Abschnitt %1"
    Private ReadOnly mAbschnittB As clsEB2AbschnittB
    Private mSpiegel As clsSpiegel
    Private mDatenA As clsEB2AbschnittA
    Private mDatenB As clsEB2AbschnittB
    ''' <summary>
    ''' Only the constructors set this, so it decides whether the handlers use mDatenA or mDatenB.
    ''' The other field stays Nothing unless it is assigned through its property.
    ''' </summary>
    Private ReadOnly mTyp As EBTyp

    Public Event Ready(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Closing(ByVal sender As Object, ByVal e As EB2EventArgs)

    ''' <summary>
    ''' WithEvents connects the Handles Assi.* methods below. InitAssi creates a new form each time
    ''' it runs, and disposing this object releases it.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Section A mode. A missing section object is replaced by an empty one, so the handlers can
    ''' read its properties without checking for Nothing.
    ''' </summary>
    Public Sub New(ByVal AbschnittA As clsEB2AbschnittA, ByVal Spiegel As clsSpiegel)
        mSpiegel = Spiegel
        mTyp = EBTyp.eEB2A
        mDatenA = AbschnittA
        If mDatenA Is Nothing Then mDatenA = New clsEB2AbschnittA
    End Sub

    ''' <summary>
    ''' Section B mode, with the same replacement of a missing section object.
    ''' </summary>
    Public Sub New(ByVal AbschnittB As clsEB2AbschnittB, ByVal Spiegel As clsSpiegel)
        mSpiegel = Spiegel
        mTyp = EBTyp.eEB2B
        mDatenB = AbschnittB
        If mDatenB Is Nothing Then mDatenB = New clsEB2AbschnittB
    End Sub

    ''' <summary>
    ''' After the section A constructor this is Nothing unless set here. The section B handlers read
    ''' and write mDatenB directly, so a value set here before Go is what the wizard shows and
    ''' fills.
    ''' </summary>
    Public Property AbschnittB() As clsEB2AbschnittB
        Get
            Return mDatenB
        End Get
        Set(ByVal value As clsEB2AbschnittB)
            mDatenB = value
        End Set
    End Property

    Public Property AbschnittA() As clsEB2AbschnittA
        Get
            Return mDatenA
        End Get
        Set(ByVal value As clsEB2AbschnittA)
            mDatenA = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the base setup with the parameters and then opens the wizard. The result is OK in every
    ''' case, so callers learn about entered data through the Ready and Closing events and the
    ''' section properties, not through this return value.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult
        MyBase.Go(GoParams)
        InitAssi()
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Closes any open wizard when this object is disposed. Clearing the reference means a second
    ''' dispose does nothing.
    ''' </summary>
    Private Sub clsEB2_DisposeWS() Handles Me.DisposeWS
        If Assi IsNot Nothing Then
            Assi.Schliessen()
            Assi = Nothing
        End If
    End Sub

    Private Sub InitAssi()
        Dim Caption As String = String.Empty

        Caption = FRMCAPTION
        ' Supplies A or B as parameter 1 for the %1 in FRMCAPTION, matching the section chosen at
        ' construction.
        Select Case mTyp
            Case EBTyp.eEB2A
                clsRtm.InsertMsg(Caption, 1, "A")
            Case EBTyp.eEB2B
                clsRtm.InsertMsg(Caption, 1, "B")
        End Select

        Assi = New frmWSAssistent
        ' The mirror object receives a reference to the wizard form before the form is shown.
        If mSpiegel IsNot Nothing Then mSpiegel.Original = Assi
        With Assi
            .AnzahlSchritte = 1
            .ZeigSchritte = False
            ' The & operator turns mTyp into its numeric text, so the section A and section B
            ' wizards register under different names.
            .RegistryName = "assEB2" & mTyp
            .FormCaption = Caption
            ' This call comes last because it starts the wizard with the parameters that Go stored
            ' through the base class.
            .Go(Me.GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Builds the single page from the held section object when the wizard requests page 1. Any
    ''' other Page value leaves the outputs unchanged.
    ''' </summary>
    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            Select Case Page
                Case eCtrls.apgSchritt1
                    If mTyp = EBTyp.eEB2A Then
                        Titel = "Abschnitt A. Machen Sie hier Ihre Angaben für 1 Grundstück"
                        ' Must be set before any Data(index) access. The value 17 matches
                        ' ctGrundstueck through ctBelastung.
                        .Elemente = 17
                        .CreateData(eCtrls.ctGrundstueck, assControlType.eEditField, mDatenA.GrundStueck, eEditfieldTypen.typALLES, Nothing, _
                                    "&1. Handelt es sich um Grundstücke (bebaut oder unbebaut), Wohnungs-oder Teileigentum im Sinne des Wohnungseigentumsgesetzes oder grundstücksgleiche Rechte (z.B. Erbbaurecht, Bergwerkseigentum)?", Nothing)
                        ' Each field is configured in place and starts from the stored value, so
                        ' reopening the wizard shows the earlier answers.
                        With .Data(eCtrls.ctFlur)
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typALLES
                            .UseWidth = 50
                            .Caption = "&2. Flur- und Flurstücksnr."
                            .Result = mDatenA.Flur
                        End With
                        With .Data(eCtrls.ctGemarkung)
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typALLES
                            ' SameLine places this field beside the previous one, which pairs the
                            ' fields in rows: Flur/Gemarkung, Nutzungsart/Lage, Größe/AG and
                            ' Bezirk/Blatt.
                            .SameLine = True
                            .UseWidth = 50
                            .Caption = "&3. Gemarkung"
                            .Result = mDatenA.Gemarkung
                        End With
                        With .Data(eCtrls.ctNutzungsart)
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typALLES
                            .UseWidth = 50
                            .Caption = "&4. Wirtschafts- /Nutzungsart"
                            .Result = mDatenA.NutzungsArt
                        End With
                        With .Data(eCtrls.ctLage)
                            .SameLine = True
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typALLES
                            .UseWidth = 50
                            .Caption = "&5. Lage"
                            .Result = mDatenA.Lage
                        End With
                        With .Data(eCtrls.ctGroesse)
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typALLES
                            .UseWidth = 50
                            .Caption = "&6. Größe"
                            .Result = mDatenA.Groesse
                        End With
                        With .Data(eCtrls.ctGrundbuchAG)
                            .SameLine = True
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typALLES
                            .UseWidth = 50
                            .Caption = "&7. Grundbuchführendes AG"
                            .Result = mDatenA.GrundbuchAG
                        End With
                        With .Data(eCtrls.ctGrundbuchBezirk)
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typALLES
                            .UseWidth = 50
                            .Caption = "&8. Grundbuchbezirk"
                            .Result = mDatenA.GrundbuchBezirk
                        End With
                        With .Data(eCtrls.ctBlattnummer)
                            .SameLine = True
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typALLES
                            .UseWidth = 50
                            .Caption = "&9. Band- /Blattnummer"
                            .Result = mDatenA.BlattNummer
                        End With
                        With .Data(eCtrls.ctAlleinEigentum)
                            .TypeOfControl = assControlType.eOptionButton
                            .Columns = 2
                            ' Text before ~ is the question, and the parts separated by | are the
                            ' option labels. An & before a character marks its access key.
                            .Caption = "10&a. Alleineigentum~ja|nein, sondern"
                            .Result = mDatenA.AlleinEigentum
                        End With
                        With .Data(eCtrls.ctMitEigentum)
                            .TypeOfControl = assControlType.eEditField
                            ' These two fields set Hilfe instead of Caption. Their wording
                            ' continues the "nein, sondern" option of 10a.
                            .Hilfe = "10 &b. Miteigentum (Bruchteil angeben)"
                            .Result = mDatenA.MitEigentum
                        End With
                        With .Data(eCtrls.ctGemeinschaftsVerhaeltnis)
                            .TypeOfControl = assControlType.eEditField
                            .Hilfe = "10 &c. Gemeinschaftsverhältnis (z.B. Erben, Gütergemeinschaft, Gesellschaft d. bürgerlichen Rechts)"
                            .Result = mDatenA.GemeinschaftsVerhaeltnis
                        End With
                        With .Data(eCtrls.ctZwangsVersteigerung)
                            .TypeOfControl = assControlType.eOptionButton
                            .Columns = 2
                            .Caption = "11. Ist Zwangsversteigerung und/oder Zwangsverwaltung angeordnet~nein|ja, und zwar"
                            .Result = mDatenA.ZwangsVersteigerung
                        End With
                        ' The court and the file number next to it continue the "ja, und zwar"
                        ' option of question 11.
                        With .Data(eCtrls.ctAGZwangsversteigerung)
                            .TypeOfControl = assControlType.eEditField
                            .Caption = "&Von dem Amtsgericht"
                            .UseWidth = 600
                            .Result = mDatenA.AGZwangsversteigerung
                        End With
                        With .Data(eCtrls.ctAz)
                            .TypeOfControl = assControlType.eEditField
                            .SameLine = True
                            .Caption = "&Das Aktenzeichen lautet"
                            .Result = mDatenA.Az
                        End With
                        With .Data(eCtrls.ctGrundbesitzBelastet)
                            .TypeOfControl = assControlType.eOptionButton
                            .Columns = 2
                            .Caption = "12. Ist der Grundbesitz belastet?~nein|ja, und zwar"
                            .Result = mDatenA.YesNoBelastung
                        End With
                        ' The free-text answer that continues the "ja, und zwar" option of
                        ' question 12 has no Caption, only the Hilfe text.
                        With .Data(eCtrls.ctBelastung)
                            .Hilfe = "Art der Belastung und berechtigte/n angeben. Bei Grundpfandrechten ist auch anzugeben, in welcher Höhe das Recht noch valutiert ist. Bei Eigentümerrechten ist anzugeben, ob diese außerhalb des Grundbuchs abgetreten wurden, wann und an wen!)"
                            .TypeOfControl = assControlType.eMehrzeiligesTextfeld
                            .UseHeight = -1
                            .UseWidth = -1
                            .Result = mDatenA.Belastung
                        End With
                    Else
                        Titel = "Abschnitt B. Machen Sie hier Ihre Angaben"
                        ' The value 5 matches ctLandwirtschaft through ctNebenbetrieb.
                        .Elemente = 5
                        ' Each yes/no row starts from its stored answer, converted by SetYesNo,
                        ' and from its stored detail text. Only this first row is marked
                        ' FirstControl.
                        With .CreateVVzYesNo(eCtrls.ctLandwirtschaft, "13. Land- und forstwirtschaftliche Maschinen, andere Geräte und Fahrzeuge", SetYesNo(mDatenB.YesNoLandwirtschaft), mDatenB.Landwirtschaft, -1, "ja, und zwar", "nein", True)
                            .FirstControl = True
                            .UseHeight = 18
                        End With
                        With .CreateVVzYesNo(eCtrls.ctVieh, "14. Viehbestände", SetYesNo(mDatenB.YesNoViehbestaende), mDatenB.Viehbestaende, -1, "ja, und zwar", "nein", True)
                            .UseHeight = 18
                        End With
                        With .CreateVVzYesNo(eCtrls.ctVorraete, "15. Vorräte", SetYesNo(mDatenB.YesNoVorraete), mDatenB.Vorraete, -1, "ja, und zwar", "nein", True)
                            .UseHeight = 18
                        End With
                        With .CreateVVzYesNo(eCtrls.ctHolz, "16. Geschlagenes Holz", SetYesNo(mDatenB.YesNoGeschlagenesHolz), mDatenB.GeschlagenesHolz, -1, "ja, und zwar", "nein", True)
                            .UseHeight = 18
                        End With
                        With .CreateVVzYesNo(eCtrls.ctNebenbetrieb, "17. z.B. Imkerei, Brennerei, Ziegelei, Mühlenbetriebe usw. Handelt es sich um umfangreiche Nebenbetriebe, so ist hierfür das Ergänzungsblatt I zu verwenden.", SetYesNo(mDatenB.YesNoEinrichtungNebenbetriebe), mDatenB.EinrichtungNebenbetriebe, -1, "ja, und zwar", "nein", True)
                            .UseHeight = -1
                        End With
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Maps the stored answer text to an option. "1" gives optJa, "2" gives optNein, and any other
    ''' value, including an empty string or Nothing, falls through to optKein.
    ''' </summary>
    Private Function SetYesNo(ByVal Answer As String) As wsVvzYesNo.eVvzOption
        Select Case Answer
            Case "1"
                Return wsVvzYesNo.eVvzOption.optJa
            Case "2"
                Return wsVvzYesNo.eVvzOption.optNein
        End Select
        Return wsVvzYesNo.eVvzOption.optKein
    End Function

    ''' <summary>
    ''' Copies every control back into the section object, using the same indexes as
    ''' Assi_AssLoadPage. A field added there must also be added here, or its input is lost.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eCtrls.apgSchritt1
                    If mTyp = EBTyp.eEB2A Then
                        mDatenA.GrundStueck = .Data(eCtrls.ctGrundstueck).Result
                        mDatenA.Flur = .Data(eCtrls.ctFlur).Result
                        mDatenA.Gemarkung = .Data(eCtrls.ctGemarkung).Result
                        mDatenA.NutzungsArt = .Data(eCtrls.ctNutzungsart).Result
                        mDatenA.Lage = .Data(eCtrls.ctLage).Result
                        mDatenA.Groesse = .Data(eCtrls.ctGroesse).Result
                        mDatenA.GrundbuchAG = .Data(eCtrls.ctGrundbuchAG).Result
                        mDatenA.GrundbuchBezirk = .Data(eCtrls.ctGrundbuchBezirk).Result
                        mDatenA.BlattNummer = .Data(eCtrls.ctBlattnummer).Result
                        mDatenA.AlleinEigentum = .Data(eCtrls.ctAlleinEigentum).Result
                        mDatenA.MitEigentum = .Data(eCtrls.ctMitEigentum).Result
                        mDatenA.GemeinschaftsVerhaeltnis = .Data(eCtrls.ctGemeinschaftsVerhaeltnis).Result
                        mDatenA.ZwangsVersteigerung = .Data(eCtrls.ctZwangsVersteigerung).Result
                        mDatenA.AGZwangsversteigerung = .Data(eCtrls.ctAGZwangsversteigerung).Result
                        mDatenA.Az = .Data(eCtrls.ctAz).Result
                        mDatenA.YesNoBelastung = .Data(eCtrls.ctGrundbesitzBelastet).Result
                        mDatenA.Belastung = .Data(eCtrls.ctBelastung).Result
                    Else
                        ' For section B rows, Result carries the yes/no choice and Result2 the
                        ' detail text. On the next load, these two properties feed SetYesNo and
                        ' CreateVVzYesNo.
                        mDatenB.YesNoLandwirtschaft = .Data(eCtrls.ctLandwirtschaft).Result
                        mDatenB.Landwirtschaft = .Data(eCtrls.ctLandwirtschaft).Result2
                        mDatenB.YesNoViehbestaende = .Data(eCtrls.ctVieh).Result
                        mDatenB.Viehbestaende = .Data(eCtrls.ctVieh).Result2
                        mDatenB.YesNoVorraete = .Data(eCtrls.ctVorraete).Result
                        mDatenB.Vorraete = .Data(eCtrls.ctVorraete).Result2
                        mDatenB.YesNoGeschlagenesHolz = .Data(eCtrls.ctHolz).Result
                        mDatenB.GeschlagenesHolz = .Data(eCtrls.ctHolz).Result2
                        mDatenB.YesNoEinrichtungNebenbetriebe = .Data(eCtrls.ctNebenbetrieb).Result
                        mDatenB.EinrichtungNebenbetriebe = .Data(eCtrls.ctNebenbetrieb).Result2
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Forwards the wizard's ready signal to this object's listeners, with this object as sender.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        RaiseEvent Ready(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Closing hands the mirror object to listeners when the wizard form is disposed.
    ''' </summary>
    Private Sub Assi_DisposeWS() Handles Assi.DisposeWS
        RaiseEvent Closing(Me, New EB2EventArgs(mSpiegel))
    End Sub

    ''' <summary>
    ''' Lets the wizard size the title area itself before the page is built.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        Assi.AutoTitleWidth = True
    End Sub

    ''' <summary>
    ''' Only section A is checked, and only its first field. An empty or missing description (Len of
    ''' Nothing is 0) cancels, shows Msg and points ErrObjNr at that field. Section B is saved
    ''' without checks.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eCtrls.apgSchritt1
                    If mTyp = EBTyp.eEB2A Then
                        If Len(.Data(eCtrls.ctGrundstueck).Result) = 0 Then
                            Cancel = True
                            Msg = "Sie müssen eine Bezeichnung des Grundstücks angeben."
                            ErrObjNr = eCtrls.ctGrundstueck
                        End If
                    End If
            End Select
        End With
    End Sub
End Class
