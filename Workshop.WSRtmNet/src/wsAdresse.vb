Public Class wsAdresse
    Inherits Workshop.WSRtmNet.WsUserControl
    ''' <summary>
    ''' Tritt ein, wenn der Button zum Erweitern der Adresse gedrückt wird.
    ''' </summary>
    Public Event Expand()
    ''' <summary>
    ''' Tritt ein, wenn sich Daten in einem der Felder geändert haben
    ''' </summary>
    Public Event Change()
    ''' <summary>
    ''' Tritt nur in dem Fall ein, daß keine Datenbank sowie Record-Objekt angeschlossen sind 
    ''' und wenn der Button zum Abspeichern der Adresse gedrückt wird. 
    ''' </summary>
    Public Event Speichern()
    ''' <summary>
    ''' Tritt ein, wenn eine Funktionstaste gedrückt wurde.
    ''' Parameter 1: FieldIndex
    ''' Parameter 2: FKeyNumber
    ''' </summary>
    Public Event FKey(ByVal sender As Object, ByVal FKeyNumber As Integer)
    ''' <summary>
    ''' Tritt ein, wenn eine Suche in der Adressdatenbank ausgelöst wurde.
    ''' Parameter 1: SucheNach, siehe eSuchTyp
    ''' Parameter 2: SuchBegriff
    ''' </summary>
    Public Event Suchen(ByVal SucheNach As eSuchTyp, ByVal SuchBegriff As String)
    ''' <summary>
    ''' Tritt ein, bei Doppelklick auf eMail-Image in dem Fall, wenn eine eMail-Adresse verfügbar ist.
    ''' </summary>
    Public Event SendMail()
    ''' <summary>
    ''' Tritt in Fällen von Doppelclick auf Info-Images ein.
    ''' Parameter 1: Id, siehe eInfoImages
    ''' </summary>
    Public Event InfoClick(ByVal Id As eInfoImages)

#Region "Definitions"
    ''' <summary>
    ''' This is the highest index into mTxt and equals eAdrFields.fAz.
    ''' </summary>
    Const MAXEDITFIELDS = 8
    ''' <summary>
    ''' These are the percentages of the width after the title used for the PLZ, first-name and
    ''' street columns.
    ''' </summary>
    Const BREIT20 = 20
    Const BREIT50 = 50
    Const BREIT85 = 85
    ''' <summary>
    ''' Welche Arten von Speichern-Button stehen zur Verfügung?<br></br>
    ''' <see cref="sOhneSpeichern" /> kein Speichern-Button angezeigt.<br></br>
    ''' <see cref="sMitSpeichern" /> Speichern-Button angezeigt, aber kein Event ausgelöst.<br></br>
    ''' <see cref="sMitEvent" /> Speichern-Button nur angezeigt wenn kein Datenbank-Objekt angeschlossen ist.<br></br>
    ''' Beim Klick auf den Button wird das gleichnamige Event ausgelöst.<br></br>
    ''' </summary>
    Public Enum eSaveType
        ''' <summary>
        ''' Kein Button angezeigt.
        ''' </summary>
        sOhneSpeichern = 0
        ''' <summary>
        ''' Speichern-Button angezeigt, aber kein Event ausgelöst.
        ''' </summary>
        sMitSpeichern = 1
        ''' <summary>
        ''' Speichern-Button nur angezeigt wenn kein Datenbank-Objekt angeschlossen ist.<br></br>
        ''' Beim Klick auf den Button wird das gleichnamige Event ausgelöst.<br></br>
        ''' </summary>
        sMitEvent = 2
    End Enum
    ''' <summary>
    ''' Welche Felder stehen zur Auswahl?
    ''' <see cref="fVorname">Vorname</see><br></br>
    ''' <see cref="fNachname">Nachname</see><br></br>
    ''' <see cref="fZusatz">Zusatz</see><br></br>
    ''' <see cref="fStrasse">Straße</see><br></br>
    ''' <see cref="fHausNr">Hausnummer</see><br></br>
    ''' <see cref="fPLZ">PLZ</see><br></br>
    ''' <see cref="fOrt">Ort</see><br></br>
    ''' <see cref="fLand">Land</see><br></br>
    ''' <see cref="fAz">AZ</see><br></br>
    ''' </summary>
    Public Enum eAdrFields
        ''' <summary>
        ''' Vorname
        ''' </summary>
        fVorname = 0
        ''' <summary>
        ''' Nachname
        ''' </summary>
        fNachname = 1
        ''' <summary>
        ''' Zusatz
        ''' </summary>
        fZusatz = 2
        ''' <summary>
        ''' Straße
        ''' </summary>
        fStrasse = 3
        ''' <summary>
        ''' Hausnummer
        ''' </summary>
        fHausNr = 4
        ''' <summary>
        ''' PLZ
        ''' </summary>
        fPLZ = 5
        ''' <summary>
        ''' Ort
        ''' </summary>
        fOrt = 6
        ''' <summary>
        ''' Land
        ''' </summary>
        fLand = 7
        ''' <summary>
        ''' AZ
        ''' </summary>
        fAz = 8
    End Enum
    ''' <summary>
    ''' Welche Info-Images stehen zur Verfügung?
    ''' <see cref="infFax">Fax-Image</see><br></br>
    ''' <see cref="infMail">e-Mail-Image</see><br></br>
    ''' <see cref="infTel">Telefon-Image</see><br></br>
    ''' <see cref="infBirthDay">Birthday-Image</see><br></br>
    ''' <see cref="infMAX"> MAX </see><br></br>
    ''' </summary>
    Public Enum eInfoImages
        ''' <summary>
        ''' Fax-Image
        ''' </summary>
        infFax = 0
        ''' <summary>
        ''' Telefon-Image
        ''' </summary>
        infTel = 1
        ''' <summary>
        ''' eMail-Image
        ''' </summary>
        infMail = 2
        ''' <summary>
        ''' Birthday-Image
        ''' </summary>
        infBirthDay = 3
        ''' <summary>
        ''' Oberster Wert, zur Kontrolle
        ''' </summary>
        infMAX = 3
    End Enum
    ''' <summary>
    ''' Spalten von clsControl.Index: idxFeldNr ist das erste Schlüsselfeld eines Index.
    ''' </summary>
    Private Enum eIndexFelder
        idxFeldNr = 1
    End Enum
    ''' <summary>
    ''' Welche Ziele können beim Suchen angesteuert werden?
    ''' <see cref="suKein">Keine Suche aktiv</see><br></br>
    ''' <see cref="suAdresse">Suche in Adress-Datenbank</see><br></br>
    ''' <see cref="suStrasse">Suche in Straßen-Verzeichnis</see><br></br>
    ''' </summary>
    Public Enum eSuchTyp
        ''' <summary>
        ''' Keine Suche aktiv.
        ''' </summary>
        suKein = -1
        ''' <summary>
        ''' Suche in Adress-Datenbank.
        ''' </summary>
        suAdresse = 0
        ''' <summary>
        ''' Suche in Straßen-Verzeichnis.
        ''' </summary>
        suStrasse = 1
    End Enum
#End Region

#Region " Private & Friend Members / ruft txtVorname.Caption auf "
    ''' <summary>
    ''' Enthält Verweise auf die Controls per Index.
    ''' </summary>
    ''' <remarks></remarks>
    Private mTxt() As Editfield
    ''' <summary>
    ''' Enthält Verweise auf die Info-Labels per Index.
    ''' </summary>
    ''' <remarks></remarks>
    Private mInfo() As Label
    ''' <summary>
    ''' -1 lets Adjust measure the title width from the first caption.
    ''' </summary>
    Private mTitleWidth As Integer = -1
    Private mAdresse As Adresse
    Private mMitAktenzeichen As Boolean = True
    Private mMitAdressButton As Boolean = True
    Private mMitSuchen As Boolean
    Private mMitLand As Boolean = False
    Private mMitZusatz As Boolean = False
    Private mUseHeight As Integer
    Private mAllowExpanding As Boolean
    Private mShowInfoImages As Boolean = False
    Private mRecord As clsWSRecord
    Private WithEvents mRS As clsWSRecordSet
    Private mAnzahlAdressen As Integer
    Private mAnzahlAdressKetten As Integer
    ''' <summary>
    ''' True when addresses are stored as "Adresse" objects, False when they are plain record
    ''' fields.
    ''' </summary>
    Private mUseObject As Boolean
    Private mN1Feld As Integer
    Private mN2Feld As Integer
    Private mZFeld As Integer
    Private mSFeld As Integer
    Private mOFeld As Integer
    Private mSaveType As eSaveType
    Private mAnzahlIndizes As Integer
    ''' <summary>
    ''' Color für die Control-Balken
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly mBackStyle As Integer
    Private mCaptionName1 As String
    Private mCaptionAZ As String
    ''' <summary>
    ''' Namen und zugehöriges Feld für jeden Index
    ''' mIndexNames(n) --> Datenbank-Indexname
    ''' mIndexField(n) --> Datenbank-Indexnummer
    ''' </summary>
    ''' <remarks></remarks>
    Private mIndexField() As Integer
    Private mIndexNames() As String
    Private mKontoFeld As Integer
    Private mBLZFeld As Integer
    Private mBankFeld As Integer
    Private mSecondKonto As Integer
    Private mSecondBLZ As Integer
    Private mSecondBank As Integer
    Private mFaxFeld As Integer
    Private mEMailFeld As Integer
    Private mGebFeld As Integer
    Private mNrFeld As Integer
    ''' <summary>
    ''' This is the 1-based index of the address object in use, with 0 meaning none chosen yet.
    ''' </summary>
    Private mAdrNummer As Integer
    Private mAdrAenderung As Boolean
    Private mSucheNach As eSuchTyp
    ''' <summary>
    ''' These are the joined field texts taken as unchanged. IsChanged and the Leave handler compare
    ''' against them.
    ''' </summary>
    Private mContent As String
    Private mTresor As String
    Private mRecTresor As clsWSRecord
    Private mSearching As Boolean
    Private mAdrTyp As Integer
    Private mSuchMessage As String
    Private mMsgControl As Control
    Private mMitButtons As Boolean = True
    ''' <summary>
    ''' This flag is set only while SaveAdress updates the record.
    ''' </summary>
    Private mRecordUpdating As Boolean
    Private mLastCtrl As Control
    Private mDummyCaption As String
    Private mMyButtonWidth As Integer
    Private mBankControl As wsBank
    Private mTitelAutosize As Boolean
#End Region

#Region " Public Members "
    ''' <summary>
    ''' Definiert, über das TitleWidth-Property dargestellt, ob die Spaltenbreiten automatisch
    ''' berechnet werden, oder die Spaltenbreite durch die TitleWidth bestimmt wird.
    ''' </summary>
    ''' <value>True=automatischer Abgleich zwischen der größten und der langsamsten Zelle vorgenommen wird<br/>
    ''' False=die Breite der ersten Zeile durch die TitleWidth bestimmt wird.</value>
    ''' <returns>True=automatischer Abgleich zwischen der größten und der langsamsten Zelle vorgenommen wird<br/>
    ''' False=die Breite der ersten Zeile durch die TitleWidth bestimmt wird.</returns>
    ''' <remarks></remarks>
    Public Property TitelAutosize() As Boolean
        Get
            Return mTitelAutosize
        End Get
        Set(ByVal Value As Boolean)
            mTitelAutosize = Value
            ' Passing the setting on to the fields is skipped in the designer.
            If clsRtm.WSDesignMode(Me) = False Then
                ResizeControls()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setzen Zuweisen von Referenzen auf eine <see cref="wsBank">Bank</see>
    ''' Erst nach dem Zuweisen können den einzelnen Bankcontrols Daten übermittelt werden.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BankControl() As wsBank
        Get
            Return mBankControl
        End Get
        Set(ByVal Value As wsBank)
            mBankControl = Value
        End Set
    End Property
    ''' <summary>
    ''' Definiert, über das MitButtons-Property dargestellt, ob Buttons angezeigt werden, 
    ''' damit auf die Adressdatenbank zugegriffen werden kann, die Suchfunktion aufgerufen
    ''' und ein Speichern-Button dargestellt werden kann.
    ''' </summary>
    ''' <value>True=Die Buttons werden angezeigt, False=Die Buttons werden nicht angezeigt.</value>
    ''' <returns>True=Die Buttons werden angezeigt, False=Die Buttons werden nicht angezeigt.</returns>
    ''' <remarks></remarks>
    Public Property MitButtons() As Boolean
        Get
            Return mMitButtons
        End Get
        Set(ByVal Value As Boolean)
            mMitButtons = Value
            ' When turned on, each button still appears only if its own feature is enabled.
            If mMitButtons Then
                If mMitAdressButton Then
                    btnAdressDB.Visible = mMitButtons
                End If
                If mMitSuchen Then
                    btnSuchen.Visible = mMitSuchen
                End If
                If mSaveType <> eSaveType.sOhneSpeichern Then
                    btnSpeichern.Visible = mMitButtons
                End If
                Adjust()
            Else
                btnAdressDB.Visible = False
                btnSpeichern.Visible = False
                btnExpand.Visible = False
                btnSuchen.Visible = False
                Adjust()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Die Recordset-Referenz für die Datenbank setzen. Bei Verfügbarkeit der Adressdatenbank
    ''' kann das Property auch leer bleiben.
    ''' </summary>
    ''' <value>Eine Referenz auf das Recordset</value>
    ''' <returns>Eine Referenz auf das Recordset</returns>
    ''' <remarks></remarks>
    Public Property Recordset() As clsWSRecordSet
        Get
            Return mRS
        End Get
        Set(ByVal Value As clsWSRecordSet)
            mRS = Value
            SetDefinitions()
        End Set
    End Property
    ''' <summary>
    ''' Referenz auf das Record innerhalb der Datenbank setzen
    ''' </summary>
    ''' <value>Eine Referenz auf das Record</value>
    ''' <returns>Eine Referenz auf das Record</returns>
    ''' <remarks></remarks>
    Public Property Record() As clsWSRecord
        Get
            Return mRecord
        End Get
        Set(ByVal Value As clsWSRecord)

            If Value IsNot Nothing Then
                If mRS IsNot Nothing Then
                    ' Record and recordset must belong to the same database. The names are
                    ' compared without regard to case, and a mismatch raises error 5 before
                    ' anything is stored.
                    If UCase(Value.DB.DBName) <> UCase(mRS.DB.DBName) Then
                        Err.Raise(5, "WSAdresse")
                    End If
                Else
                    ' With no recordset yet, the record's own database supplies one. This also
                    ' runs SetDefinitions.
                    Recordset = Value.DB.Records
                End If
                mRecord = Value
                mAdrAenderung = False
                ' SetDefinitions has already run through the Recordset assignment above, so the
                ' field numbers used while filling are known. InitCompareString comes last so the
                ' loaded values become the unchanged baseline.
                FuelleAdrAusRecord()
                FuelleControls(True)
                InitCompareString()
            Else
                mRecord = Nothing
            End If
            ' Change is raised on every assignment, including Nothing and reassigning the same
            ' record.
            RaiseEvent Change()
        End Set
    End Property
    ''' <summary>
    ''' Info-Images anzeigen
    ''' </summary>
    ''' <value>Wenn True, werden die Info-Images (Fax, Mail, Telefon, Birthday) angezeigt</value>
    ''' <returns>Wenn True, werden die Info-Images (Fax, Mail, Telefon, Birthday) angezeigt</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    Public Property ShowInfoImages() As Boolean
        Get
            Return mShowInfoImages
        End Get
        Set(ByVal Value As Boolean)
            mShowInfoImages = Value
            Adjust()
        End Set
    End Property
    ''' <summary>
    ''' Erweiterungs-Button anzeigen
    ''' </summary>
    ''' <value>Wenn True, wird der Erweiterungs-Button angezeigt</value>
    ''' <returns>Wenn True, wird der Erweiterungs-Button angezeigt</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    Public Property AllowExpanding() As Boolean
        Get
            Return mAllowExpanding
        End Get
        Set(ByVal Value As Boolean)
            If mAllowExpanding <> Value Then
                mAllowExpanding = Value
                btnExpand.Visible = mAllowExpanding
                Adjust()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Suchbutton anzeigen
    ''' </summary>
    ''' <value>Wenn True, wird der Suchbutton angezeigt</value>
    ''' <returns>Wenn True, wird der Suchbutton angezeigt</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    Public Property MitSuchen() As Boolean
        Get
            Return mMitSuchen
        End Get
        Set(ByVal Value As Boolean)
            Dim Msg As String

            mMitSuchen = Value
            btnSuchen.Visible = mMitSuchen

            Adjust()

            Msg = "F3 = Suche in Adressdatenbank"
            ' The street field shows the search message only while searching is enabled. A
            ' SuchMessage set after this property does not update the messages.
            If mMitSuchen AndAlso Len(mSuchMessage) > 0 Then
                Msg = Msg & " | " & mSuchMessage
                mTxt(eAdrFields.fStrasse).Message = mSuchMessage
            Else
                mTxt(eAdrFields.fStrasse).Message = Nothing
            End If
            mTxt(eAdrFields.fVorname).Message = Msg
            mTxt(eAdrFields.fNachname).Message = Msg
        End Set
    End Property
    ''' <summary>
    ''' Adressbuch anzeigen
    ''' </summary>
    ''' <value>Wenn True, wird der Adressbuch-Button angezeigt</value>
    ''' <returns>Wenn True, wird der Adressbuch-Button angezeigt</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    Public Property MitAdressButton() As Boolean
        Get
            Return mMitAdressButton
        End Get
        Set(ByVal Value As Boolean)
            If mMitAdressButton <> Value Then
                mMitAdressButton = Value
                btnAdressDB.Visible = mMitAdressButton
                Adjust()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Zusatz-Eingabefeld anzeigen
    ''' </summary>
    ''' <value>Wenn True, wird ein Zusatz-Eingabefeld angezeigt</value>
    ''' <returns>Wenn True, wird ein Zusatz-Eingabefeld angezeigt</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    Public Property MitZusatz() As Boolean
        Get
            Return mMitZusatz
        End Get
        Set(ByVal Value As Boolean)
            If mMitZusatz <> Value Then
                mMitZusatz = Value
                txtZusatz.Visible = mMitZusatz
                Adjust()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Land-Eingabefeld anzeigen
    ''' </summary>
    ''' <value>Wenn True, wird ein Land-Eingabefeld angezeigt</value>
    ''' <returns>Wenn True, wird ein Land-Eingabefeld angezeigt</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    Public Property MitLand() As Boolean
        Get
            Return mMitLand
        End Get
        Set(ByVal Value As Boolean)
            If mMitLand <> Value Then
                mMitLand = Value
                txtLand.Visible = mMitLand
                Adjust()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Aktenzeichen anzeigen
    ''' </summary>
    ''' <value>Wenn True, wird ein Aktenzeichen angezeigt</value>
    ''' <returns>Wenn True, wird ein Aktenzeichen angezeigt</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    Public Property MitAktenzeichen() As Boolean
        Get
            Return mMitAktenzeichen
        End Get
        Set(ByVal Value As Boolean)
            If mMitAktenzeichen <> Value Then
                mMitAktenzeichen = Value
                txtAz.Visible = mMitAktenzeichen
                Adjust()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Festlegen oder Überprüfen, welche Breite die TitleWidth einnimmt.<br></br>
    ''' Ist ein automatischer Wert ausgewählt: -1 (voreingestellt)
    ''' </summary>
    ''' <value>Durch Übergabe eines Wertes kann die TitleWidth zwangsweise gesetzt werden.</value>
    ''' <returns>Inhalt der dem Editfeld zugrunde liegenden TitleWidth</returns>
    ''' <remarks>-1 ist der voreingestellte Wert; Die Breite wird automatisch ermittelt und entspricht der Breite des Eintrags mit der größten Breite</remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property TitleWidth() As Integer
        Get
            Return mTitleWidth
        End Get
        Set(ByVal Value As Integer)
            mTitleWidth = Value
        End Set
    End Property
    ''' <summary>
    ''' Zugriff auf das Adress-Objekt setzen / holen.
    ''' </summary>
    ''' <value>Die Adresse</value>
    ''' <returns>Die Adresse</returns>
    ''' <remarks></remarks>
    Public Property Adresse() As Adresse
        Get
            ' The current field texts are written into the held Adresse first, so the returned
            ' object reflects the screen. It is the same instance this control keeps using and
            ' disposes.
            FuelleAdrObject()
            Return mAdresse
        End Get
        Set(ByVal Value As Adresse)
            mAdresse = Value
            FuelleControls(True)
            InitCompareString()
        End Set
    End Property
#End Region


#Region " Constructor "
    ''' <summary>
    ''' New
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        MyBase.New()

        InitializeComponent()

        'Prüfen, ob Zusatz- bzw. Land-Zeilen dargestellt werden sollen
        txtZusatz.Visible = mMitZusatz
        txtLand.Visible = mMitLand
        txtAz.Visible = mMitAktenzeichen

        FelderZuordnen()

    End Sub

    ''' <summary>The edit fields and info labels in the arrays that all indexed access goes through.</summary>
    Private Sub FelderZuordnen()
        ' Array positions must match the eAdrFields values (0 to 8). All indexed access and the
        ' compare string depend on this order.
        ReDim mTxt(MAXEDITFIELDS)
        mTxt(0) = txtVorname
        mTxt(1) = txtNachname
        mTxt(2) = txtZusatz
        mTxt(3) = txtStrasse
        mTxt(4) = txtHausNr
        mTxt(5) = txtPLZ
        mTxt(6) = txtOrt
        mTxt(7) = txtLand
        mTxt(8) = txtAz

        ' Positions match eInfoImages (0 to 3), and loops run up to infMAX inclusive.
        ReDim mInfo(3)
        mInfo(0) = lblInfo0
        mInfo(1) = lblInfo1
        mInfo(2) = lblInfo2
        mInfo(3) = lblInfo3
    End Sub
    ''' <summary>
    ''' New
    ''' </summary>
    ''' <param name="TitleWidth">Die Breite (TitleWidth) kann explizit übergeben werden.<br></br>
    ''' Kann die Breite automatisch bestimmt werden: -1 übergeben; entspricht der längsten Zelle</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal TitleWidth As Integer)
        MyBase.New()

        InitializeComponent()

        mTitleWidth = TitleWidth

        FelderZuordnen()
    End Sub
#End Region

#Region "Expand / Change / InfoClick"
    Private Sub InitCompareString()
        Dim aI As Integer
        mContent = Nothing
        ' The baseline is the nine field texts joined in eAdrFields order. Nothing joined with
        ' text gives the text alone, so an untouched empty control compares equal to all-empty
        ' fields.
        For aI = 0 To MAXEDITFIELDS
            mContent = mContent & mTxt(aI).Text
        Next aI
    End Sub
    Private Sub FuelleControls(ByVal FromExtern As Boolean)
        If mAdresse IsNot Nothing Then
            With mAdresse
                ' FromExtern=True fills a name field from Name1/Name2 when Vorname/Nachname is
                ' empty. FromExtern=False, used after lookups and record changes, leaves ReadOnly
                ' name fields untouched.
                If FromExtern = True Then
                    If Len(.Vorname) > 0 Then
                        mTxt(eAdrFields.fVorname).Text = .Vorname
                    Else
                        mTxt(eAdrFields.fVorname).Text = .Name1
                    End If
                Else
                    If mTxt(eAdrFields.fVorname).ReadOnly = False Then
                        mTxt(eAdrFields.fVorname).Text = .Vorname
                    End If
                End If
                If FromExtern = True Then
                    If Len(.Nachname) > 0 Then
                        mTxt(eAdrFields.fNachname).Text = .Nachname
                    Else
                        mTxt(eAdrFields.fNachname).Text = .Name2
                    End If
                Else
                    If mTxt(eAdrFields.fNachname).ReadOnly = False Then
                        mTxt(eAdrFields.fNachname).Text = .Name2
                    End If
                End If
                mTxt(eAdrFields.fStrasse).Text = .Strasse
                mTxt(eAdrFields.fPLZ).Text = .PLZ
                mTxt(eAdrFields.fOrt).Text = .Ort
                ' Hidden Zusatz and Aktenzeichen fields are emptied so they cannot feed the
                ' compare string or the saved address.
                If mMitZusatz Then
                    mTxt(eAdrFields.fZusatz).Text = .Zusatz
                Else
                    mTxt(eAdrFields.fZusatz).Clear()
                End If
                If mMitAktenzeichen Then
                    ' An empty Az in the address never clears an aktenzeichen already typed.
                    If Len(.Az) > 0 Then
                        mTxt(eAdrFields.fAz).Text = .Az
                    End If
                Else
                    mTxt(eAdrFields.fAz).Clear()
                End If

                If mSucheNach = eSuchTyp.suStrasse Then
                    With mTxt(eAdrFields.fStrasse)
                        ' While a street search is running, a space is appended and the caret put
                        ' at the end so typing continues after the street name.
                        .Text = .Text & " "
                        .SelStart = Len(.Text)
                    End With
                ElseIf mSucheNach = eSuchTyp.suAdresse Then
                    With mTxt(eAdrFields.fVorname)
                        .SelStart = Len(.Text)
                    End With
                End If

                If mBankControl IsNot Nothing Then
                    mBankControl.IBAN = .Bankverbindung.IBAN
                    mBankControl.BIC = .Bankverbindung.BIC
                    mBankControl.Bank = .Bankverbindung.Bank
                End If

                SetImages()
            End With
        End If
    End Sub
    Private Sub SetImages()
        Dim Data As String
        Dim Index As Integer
        If mShowInfoImages Then
            Static Init As Boolean
            If Init = False Then
                For Index = 0 To eInfoImages.infMAX
                    mInfo(Index).Cursor = Cursors.Hand
                Next Index
                Init = True
            End If
            If mAdresse IsNot Nothing Then
                With mAdresse
                    lblInfo0.Visible = Len(.Fax) > 0
                    If Len(.Fax) > 0 Then
                        ToolTip.SetToolTip(lblInfo0, "Fax: " & .Fax)
                        ' The info labels get the hand cursor once per instance, because a Static
                        ' local in an instance method is kept per object.
                        lblInfo0.Visible = True

                    End If
                    ' A telephone number takes precedence over the mobile number in the tooltip.
                    lblInfo1.Visible = (Len(.Telefon) + Len(.Mobil)) > 0
                    If Len(.Telefon) = 0 Then
                        ToolTip.SetToolTip(lblInfo1, "Mobil: " & .Mobil)
                    Else
                        ToolTip.SetToolTip(lblInfo1, "Telefon: " & .Telefon)
                    End If
                    lblInfo2.Visible = Len(.Email) > 0
                    ToolTip.SetToolTip(lblInfo2, "eMail: " & .Email)
                    Data = .Property("Geburtsdatum")
                    If Len(Data) > 0 Then
                        lblInfo3.Visible = True
                        ToolTip.SetToolTip(lblInfo3, DayName(Data) & ", " & WordDate(Data))
                        Data = .Property("Geburtsort")
                        If Len(Data) > 0 Then
                            ToolTip.SetToolTip(lblInfo3, ToolTip.GetToolTip(lblInfo3) & " in " & Data)
                        End If
                    Else
                        lblInfo3.Visible = False
                    End If

                End With
            End If

        Else
            For Index = 0 To eInfoImages.infMAX
                mInfo(Index).Visible = False
            Next Index
        End If
    End Sub
    Private Sub FuelleAdrAusRecord()
        Dim Index As Integer
        Dim Nr As Integer
        Dim AdrKopf As String
        Dim Ok As Boolean

        Dim AktObjekt As Adresse

        If mAdresse Is Nothing Then mAdresse = New Adresse

        If mUseObject Then
            If mAnzahlAdressen > 0 AndAlso mAdrNummer = 0 Then
                ' Nrn maps a list position to an address object index and skips objects whose
                ' heading line is empty. With three objects and object 2 empty, Nrn(1)=1 and
                ' Nrn(2)=3, and Nr ends at 2.
                Dim Nrn(mAnzahlAdressen) As Integer
                Dim ListItems As String
                ' The text before the first "|" serves as the box heading, and each address
                ' heading is followed by "|".
                ListItems = "Wählen Sie die gewünschte Adresse|"
                For Index = 1 To mAnzahlAdressen
                    AktObjekt = New Adresse
                    If mRecord.GetObject("Adresse", AktObjekt, Index) Then
                        AdrKopf = AktObjekt.Adr1Zeile
                        If Len(AdrKopf) > 0 Then
                            ListItems = ListItems & AdrKopf & "|"
                            Nr += 1
                            Nrn(Nr) = Index
                        End If
                    End If
                Next Index
                ' The selection box is only shown when more than one address has a heading.
                ' Exactly one is loaded directly, and none leaves mAdresse as it was.
                If Nr > 1 Then
                    SelectBox(SelectboxConvertTextToItemHelper(ListItems), Index, -1, CType(-2, Declarations.eStartPosition), 0, False, Declarations.eSelectboxStyle.Liste)
                    ' Index is read afterwards as the chosen list position. Zero or less means no
                    ' address was taken.
                    If Index > 0 Then
                        mRecord.GetObject("Adresse", mAdresse, Nrn(Index))
                        mAdrNummer = Nrn(Index)
                    End If
                ElseIf Nr = 1 Then
                    mRecord.GetObject("Adresse", mAdresse, Nrn(1))
                    mAdrNummer = Nrn(1)
                End If
            Else
                If mAdrNummer > 0 Then
                    ' Once the user has changed a field (mAdrAenderung), the chosen address object
                    ' is not re-read, so the typed values survive a reload triggered by a record
                    ' change.
                    If mAdrAenderung = False Then
                        mRecord.GetObject("Adresse", mAdresse, mAdrNummer)
                    End If
                Else
                    mRecord.GetObject("Adresse", mAdresse, mAnzahlAdressen)
                    mAdrNummer = mAnzahlAdressen
                End If
            End If
        Else
            With mAdresse
                If mN1Feld > 0 Then .Name1 = mRecord.Fields(mN1Feld)
                If mN2Feld > 0 Then .Name2 = mRecord.Fields(mN2Feld)
                If mSFeld > 0 Then .Strasse = mRecord.Fields(mSFeld)
                If mOFeld > 0 Then .PLZOrt = mRecord.Fields(mOFeld)
                If mMitZusatz Then
                    If mZFeld > 0 Then .Zusatz = mRecord.Fields(mZFeld)
                End If
                If mFaxFeld > 0 Then .Fax = mRecord.Fields(mFaxFeld)
                If mEMailFeld > 0 Then .Email = mRecord.Fields(mEMailFeld)
            End With
        End If
        ' The birth date is read in both object and field mode.
        If mGebFeld > 0 Then
            mAdresse.Property("Geburtsdatum") = mRecord.Fields(mGebFeld)
        End If
    End Sub
    Private Function ObjectFeld(ByVal Prop As String, ByRef PropNamen() As String, ByRef FeldNrn() As Integer) As Integer
        Dim Index As Integer
        Dim Feld As Integer
        ' The match is exact and case-sensitive, and the first hit wins. Zero means not present,
        ' and every later "> 0" check relies on that.
        For Index = 0 To UBound(PropNamen)
            If PropNamen(Index) = Prop Then
                Feld = FeldNrn(Index)
                Exit For
            End If
        Next Index
        Return Feld
    End Function
    Private Function FindField(ByVal FieldName As String) As Integer
        '---------------------------------------------------------------
        ' Datenfelder raussuchen
        ' Wird nur in dem Fall gebraucht, wenn KEINE Objekte verwendet werden
        '---------------------------------------------------------------

        Dim aI As Integer
        Dim aSt As String = String.Empty
        Dim Feld As Integer

        If mRecord IsNot Nothing Then
            With mRecord
                aSt = .Fields(FieldName)

            End With
        End If
        ' The caption fallback matches by case-insensitive substring with ampersands removed,
        ' taking the first field in order. "Name 1" therefore also matches a caption such as "Name
        ' 10".
        If Len(aSt) = 0 Then
            If mRS IsNot Nothing Then
                With mRS.Control
                    For aI = 1 To .Felder
                        aSt = Trim(Replace(.Feld(aI).Caption, "&", Nothing))
                        If InStr(1, UCase(aSt), UCase(FieldName)) > 0 Then
                            Feld = aI
                            Exit For
                        End If
                    Next aI
                End With
            End If
        End If
        Return Feld
    End Function
    Private Sub GetIndexDefinitions()
        '----------------------------------------------------------------------
        ' Indexeigenschaften holen
        '----------------------------------------------------------------------
        If mRS IsNot Nothing Then
            Dim Index As Integer
            With mRS.Control
                mAnzahlIndizes = .Indizes
                ' Database indexes are numbered from 1, the arrays from 0. With no indexes, ReDim
                ' to -1 gives empty arrays and SetIndexByName returns 0.
                ReDim mIndexField(mAnzahlIndizes - 1)
                ReDim mIndexNames(mAnzahlIndizes - 1)
                For Index = 1 To mAnzahlIndizes
                    mIndexField(Index - 1) = .Index(Index, eIndexFelder.idxFeldNr)
                    ' An index is named after the caption of its key field, which is what
                    ' SetIndexByName searches.
                    mIndexNames(Index - 1) = Trim(Replace(.Feld(.Index(Index, eIndexFelder.idxFeldNr)).Caption, "&", Nothing))
                Next Index
            End With
        End If
    End Sub
    Private Sub SetDefinitions()
        '----------------------------------------------------------------------
        ' Definieren der Felder aus dem Dateinamen
        '----------------------------------------------------------------------
        Dim aI As Integer
        Dim aSt As String
        Dim aProp As Integer
        Dim Feld() As Integer
        Dim FeldNamen() As String

        If mRS IsNot Nothing Then

            ' Datenbank-Indizes merken
            GetIndexDefinitions()

            With mRS.Control
                mAnzahlAdressen = .ObjectCount("Adresse")
                mAnzahlAdressKetten = .ObjectCount("Adressen")
                ' A count of zero or more means the database stores addresses as objects; only a
                ' negative count switches to plain field mode. A database with no address objects
                ' yet still uses object mode.
                If mAnzahlAdressen >= 0 Then
                    mUseObject = True
                    aProp = .ObjectFelder("Adresse", 1, Feld, FeldNamen)
                    If aProp > 0 Then
                        mN1Feld = ObjectFeld("NAME1", FeldNamen, Feld)
                        mN2Feld = ObjectFeld("NAME2", FeldNamen, Feld)
                        mZFeld = ObjectFeld("ZUSATZ", FeldNamen, Feld)
                        mSFeld = ObjectFeld("STRASSE", FeldNamen, Feld)
                        mOFeld = ObjectFeld("PLZ", FeldNamen, Feld)
                        mKontoFeld = ObjectFeld("KONTO", FeldNamen, Feld)
                        mBankFeld = ObjectFeld("BANK", FeldNamen, Feld)
                        mBLZFeld = ObjectFeld("BLZ", FeldNamen, Feld)
                        mFaxFeld = ObjectFeld("FAX", FeldNamen, Feld)
                        mEMailFeld = ObjectFeld("EMAIL", FeldNamen, Feld)
                        mSecondKonto = ObjectFeld("KONTO1", FeldNamen, Feld)
                        ' A second account number is looked for as KONTO1 first, then KONTONR1.
                        If mSecondKonto = 0 Then mSecondKonto = ObjectFeld("KONTONR1", FeldNamen, Feld)
                        mSecondBLZ = ObjectFeld("BLZ1", FeldNamen, Feld)
                        mSecondBank = ObjectFeld("BANK1", FeldNamen, Feld)
                    End If
                Else
                    mUseObject = False
                    mN1Feld = FindField("Name 1")
                    mN2Feld = FindField("Name 2")
                    If mMitZusatz Then mZFeld = FindField("Zusatz")
                    mSFeld = FindField("Strasse")
                    If mSFeld = 0 Then
                        mSFeld = FindField("Straße")
                    End If
                    mOFeld = FindField("PLZ")
                    If mOFeld = 0 Then
                        mOFeld = FindField("Ort")
                    End If

                    mKontoFeld = FindField("Konto")
                    mBankFeld = FindField("Bank")
                    mBLZFeld = FindField("Blz")
                    mFaxFeld = FindField("Fax")
                    mEMailFeld = FindField("Mail")
                End If
                mGebFeld = FindField("Geburtsdatum")
                If mGebFeld = 0 Then
                    mGebFeld = FindField("Geb.-Datum")
                End If
                ' The number field is the first field, in field order, whose caption contains NR,
                ' NUMMER or STAMM as a substring. Only the first ampersand is stripped before
                ' comparing.
                For aI = 1 To .Felder
                    aSt = Trim(UCase(Replace(.Feld(aI).Caption, "&", Nothing, 1, 1)))
                    If InStr(1, aSt, "NR") > 0 OrElse InStr(1, aSt, "NUMMER") > 0 OrElse InStr(1, aSt, "STAMM") > 0 Then
                        ' Nummernfeld
                        mNrFeld = aI
                        Exit For
                    End If
                Next aI
                ' Field lengths from the database replace the designer's MaxLength. For PLZ this
                ' can be the length of the Ort field when that was the fallback match.
                If mN1Feld > 0 Then mTxt(eAdrFields.fVorname).MaxLength = .Feld(mN1Feld).Laenge
                If mN2Feld > 0 Then mTxt(eAdrFields.fNachname).MaxLength = .Feld(mN2Feld).Laenge
                If mZFeld > 0 Then mTxt(eAdrFields.fZusatz).MaxLength = .Feld(mZFeld).Laenge
                If mSFeld > 0 Then mTxt(eAdrFields.fStrasse).MaxLength = .Feld(mSFeld).Laenge
                If mOFeld > 0 Then mTxt(eAdrFields.fPLZ).MaxLength = .Feld(mOFeld).Laenge
            End With
        End If
    End Sub
    ''' <summary>
    ''' Justieren des Erscheinungsbildes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Adjust()
        Static Going As Boolean
        Dim CtrlIndex As Integer
        Dim HoeheElement As Integer
        If Going = False Then
            Going = True

            Dim VonNeben As Integer
            Dim ZeileEins As Integer
            Dim ZeileZwei As Integer
            Dim ZeileDrei As Integer
            Dim ZeileVier As Integer


            ' TitleWidth setzen, bevor die Breite analysiert wird
            If mTitleWidth <= 0 OrElse mTitelAutosize Then
                With txtVorname
                    mTitleWidth = WSMeasureText(.Caption, Me.Font, True).Width + ABSTAND
                End With
            End If

            HoeheElement = mTxt(eAdrFields.fVorname).Height + ABSTAND

            VonNeben = ClientRectangle.Width
            ' Room for the button column, one element height plus two spacings, is reserved as
            ' soon as any of the three buttons is enabled.
            If mMitAdressButton = False AndAlso mMitSuchen = False AndAlso mAllowExpanding = False Then
            Else
                VonNeben = VonNeben - HoeheElement - 2 * ABSTAND
            End If

            ' The columns split the width left after the title. With 200 pixels available,
            ' ZeileEins=40 (PLZ), ZeileZwei=100 (first name, Land, Az) and ZeileDrei=170 (street).
            ZeileEins = CInt((VonNeben - mTitleWidth - ABSTAND) * BREIT20 * 0.01)
            ZeileZwei = CInt((VonNeben - mTitleWidth - ABSTAND) * BREIT50 * 0.01)
            ZeileDrei = CInt((VonNeben - mTitleWidth - ABSTAND) * BREIT85 * 0.01)

            With mTxt(eAdrFields.fVorname)
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                .TitleWidth = mTitleWidth
                .Location = New Point(0, 0)
            End With
            With mTxt(eAdrFields.fNachname)
                .Anchor = AnchorStyles.Top
                .TitleWidth = 0 '20.04
                .Location = New Point(ZeileZwei + mTitleWidth + ABSTAND, 0)
                CtrlIndex += 1
                ' mUseHeight follows the bottom of the last visible row, and SizeChanged later
                ' forces the control to this height.
                mUseHeight = .Bottom + ABSTAND
            End With
            If mMitZusatz Then
                With mTxt(eAdrFields.fZusatz)
                    If mMitZusatz Then
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                        .TitleWidth = mTitleWidth
                        .Location = New Point(0, CtrlIndex * HoeheElement)
                        .Width = VonNeben
                        CtrlIndex += 1
                        mUseHeight = .Bottom + ABSTAND
                    End If
                End With
            End If

            With mTxt(eAdrFields.fStrasse)
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                .TitleWidth = mTitleWidth
                .Width = ZeileDrei + mTitleWidth
                .Location = New Point(0, CtrlIndex * HoeheElement)
            End With
            With mTxt(eAdrFields.fHausNr)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                .TitleWidth = 0 '20.04
                .Location = New Point(ZeileDrei + mTitleWidth + ABSTAND, CtrlIndex * HoeheElement)
                ' House number and town take whatever remains to the right of the street or PLZ
                ' column.
                .Width = VonNeben - mTitleWidth - ZeileDrei + ABSTAND
                CtrlIndex += 1
                mUseHeight = .Bottom + ABSTAND
            End With

            With mTxt(eAdrFields.fPLZ)
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                .TitleWidth = mTitleWidth
                .Width = ZeileEins + mTitleWidth
                .Location = New Point(0, CtrlIndex * HoeheElement)
            End With

            With mTxt(eAdrFields.fOrt)
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                .TitleWidth = 0 '20.04
                .Location = New Point(ZeileEins + mTitleWidth + ABSTAND, CtrlIndex * HoeheElement)
                .Width = VonNeben - mTitleWidth - ZeileEins + ABSTAND
                CtrlIndex += 1
                mUseHeight = .Bottom + ABSTAND
            End With

            If mMitLand Then
                With mTxt(eAdrFields.fLand)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .TitleWidth = mTitleWidth
                    .Location = New Point(0, CtrlIndex * HoeheElement)
                    .Width = ZeileZwei + mTitleWidth
                    CtrlIndex += 1
                    mUseHeight = .Bottom + ABSTAND
                End With
            End If

            If mMitAktenzeichen Then
                With mTxt(eAdrFields.fAz)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .TitleWidth = mTitleWidth
                    .Location = New Point(0, CtrlIndex * HoeheElement)
                    .Width = ZeileZwei + mTitleWidth
                    CtrlIndex += 1
                    mUseHeight = .Bottom + ABSTAND
                End With
            End If

            ' Buttons untereinander
            CtrlIndex = 0
            If mMitAdressButton Then
                VonNeben = ClientRectangle.Width - HoeheElement + ABSTAND
                With btnAdressDB
                    .ImageAlign = ContentAlignment.MiddleCenter
                    If clsRtm.WSDesignMode(Me) = False Then
                        .Image = wsIcons.GetImageIcon(wsIcons.eIcons.ADRESSBUCH, wsIcons.eIconSizes.X16)
                    End If
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .Location = New Point(VonNeben, CtrlIndex * HoeheElement - 1)
                    .Size = New Size(HoeheElement - ABSTAND, HoeheElement - ABSTAND)
                    CtrlIndex += 1
                End With
            End If
            If mMitSuchen Then
                With btnSuchen
                    .ImageAlign = ContentAlignment.MiddleCenter
                    If clsRtm.WSDesignMode(Me) = False Then
                        .Image = wsIcons.GetImageIcon(wsIcons.eIcons.SUCHEN, wsIcons.eIconSizes.X16)
                    End If
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .Location = New Point(VonNeben, CtrlIndex * HoeheElement - 1)
                    .Size = New Size(HoeheElement - ABSTAND, HoeheElement - ABSTAND)
                    CtrlIndex += 1
                End With
            End If

            If mAllowExpanding Then
                With btnExpand
                    .ImageAlign = ContentAlignment.MiddleCenter
                    If clsRtm.WSDesignMode(Me) = False Then
                        .Image = wsIcons.GetImageIcon(wsIcons.eIcons.TEXT_EINZUG_LINKS_VERGROESSERN, wsIcons.eIconSizes.X16)
                    End If
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .Location = New Point(VonNeben, CtrlIndex * HoeheElement - 1)
                    .Size = New Size(HoeheElement - ABSTAND, HoeheElement - ABSTAND)
                End With
            End If

            ' Info-Images nebeneinander
            CtrlIndex = 1
            VonNeben = ClientRectangle.Width
            If mShowInfoImages Then
                With lblInfo0
                    .Text = ""
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .ImageAlign = ContentAlignment.MiddleCenter
                    If clsRtm.WSDesignMode(Me) = False Then
                        .Image = wsIcons.GetImageIcon(wsIcons.eIcons.FADENKREUZ, wsIcons.eIconSizes.X16)
                    End If
                    .Size = New Size(HoeheElement - ABSTAND, HoeheElement - ABSTAND)
                    ' Info labels are placed right to left from the right edge, on the last
                    ' visible row.
                    .Location = New Point(VonNeben - ABSTAND - (CtrlIndex * HoeheElement), mUseHeight - HoeheElement + (2 * ABSTAND))
                    CtrlIndex += 1
                End With
                With lblInfo1
                    .Text = ""
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .ImageAlign = ContentAlignment.MiddleCenter
                    If clsRtm.WSDesignMode(Me) = False Then
                        .Image = wsIcons.GetImageIcon(wsIcons.eIcons.TELEFON, wsIcons.eIconSizes.X16)
                    End If
                    .Size = New Size(HoeheElement - ABSTAND, HoeheElement - ABSTAND)
                    .Location = New Point(VonNeben - ABSTAND - (CtrlIndex * HoeheElement), mUseHeight - HoeheElement + (2 * ABSTAND))
                    CtrlIndex += 1
                End With
                With lblInfo2
                    .Text = ""
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .ImageAlign = ContentAlignment.MiddleCenter
                    If clsRtm.WSDesignMode(Me) = False Then
                        .Image = wsIcons.GetImageIcon(wsIcons.eIcons.MAIL_HILFE, wsIcons.eIconSizes.X16)
                    End If
                    .Size = New Size(HoeheElement - ABSTAND, HoeheElement - ABSTAND)
                    .Location = New Point(VonNeben - ABSTAND - (CtrlIndex * HoeheElement), mUseHeight - HoeheElement + (2 * ABSTAND))
                    CtrlIndex += 1
                End With
                With lblInfo3
                    .Text = ""
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    .ImageAlign = ContentAlignment.MiddleCenter
                    If clsRtm.WSDesignMode(Me) = False Then
                        .Image = wsIcons.GetImageIcon(wsIcons.eIcons.GELD, wsIcons.eIconSizes.X16)
                    End If
                    .Size = New Size(HoeheElement - ABSTAND, HoeheElement - ABSTAND)
                    .Location = New Point(VonNeben - ABSTAND - (CtrlIndex * HoeheElement), mUseHeight - HoeheElement + (2 * ABSTAND))
                End With
            End If

            Dim ia As Integer
            ' Tab order is reset to eAdrFields order whatever the designer set, and only visible
            ' fields keep a tab stop.
            For ia = 0 To eAdrFields.fAz
                With mTxt(ia)
                    .TabStop = .Visible
                    .TabIndex = ia
                End With
            Next ia
            Going = False
        End If
        mUseHeight += ABSTAND
    End Sub


    Private Sub wsAdresse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Adjust()
    End Sub

    Private Sub wsAdresse_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Adjust()
    End Sub

    Private Sub wsAdresse_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Once Adjust has run, the height is pinned to the laid-out rows. Zero means no layout
        ' yet, and the height is then left alone.
        If Height <> mUseHeight AndAlso mUseHeight > 0 Then
            Height = mUseHeight
        End If
    End Sub

    Private Sub lblInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInfo0.Click, lblInfo1.Click, lblInfo2.Click, lblInfo3.Click
        Dim Id As eInfoImages

        Select Case True
            Case sender Is lblInfo0
                Id = eInfoImages.infFax
            Case sender Is lblInfo1
                Id = eInfoImages.infTel
            Case sender Is lblInfo2
                Id = eInfoImages.infMail
                RaiseEvent SendMail()
            Case sender Is lblInfo3
                Id = eInfoImages.infBirthDay
        End Select
        If Id <> eInfoImages.infMail Then
            RaiseEvent InfoClick(Id)
        End If
    End Sub
#End Region


#Region " Properties "
    ''' <summary>
    ''' Adress-Recordreferenz für manuelle (externe) Suchvorgänge setzen oder holen.
    ''' </summary>
    ''' <value>Adress-RecordReferenz oder Nothing</value>
    ''' <returns>Adress-RecordReferenz oder Nothing</returns>
    ''' <remarks></remarks>
    Public Property RecTresor() As clsWSRecord
        Get
            Return mRecTresor
        End Get
        Set(ByVal Value As clsWSRecord)
            mRecTresor = Value
        End Set
    End Property
    ''' <summary>
    ''' Feststellen, ob Inhalt geändert wurde.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsChanged() As Boolean
        Get
            Return CompareContent()
        End Get
    End Property
    ''' <summary>
    ''' Prüfung !
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Searching() As Boolean
        Get
            Return mSearching
        End Get
    End Property
    ''' <summary>
    ''' Welcher Adresstyp wird verwendet.
    ''' oberster Wert 28
    ''' </summary>
    ''' <value>Zahl zwischen 0 und 28</value>
    ''' <returns>Zahl zwischen 0 und 28</returns>
    ''' <remarks></remarks>
    Public Property AdressTyp() As Integer
        Get
            Return mAdrTyp
        End Get
        Set(ByVal value As Integer)
            mAdrTyp = value
        End Set
    End Property
    Public Property CaptionName1() As String
        Get
            Return mCaptionName1
        End Get
        Set(ByVal Value As String)
            If Value <> mCaptionName1 AndAlso Len(Value) > 0 Then
                mCaptionName1 = Value
                mTxt(eAdrFields.fVorname).Caption = mCaptionName1
                AddHotkey(mCaptionName1)
            End If
        End Set
    End Property
    Public ReadOnly Property ButtonWidth() As Integer
        Get
            Return btnAdressDB.Width
        End Get
    End Property
    Public Property CaptionAZ() As String
        Get
            Return mCaptionAZ
        End Get
        Set(ByVal Value As String)
            If Value <> mCaptionAZ AndAlso Len(Value) > 0 Then
                mCaptionAZ = Value
                mTxt(eAdrFields.fAz).Caption = mCaptionAZ
                AddHotkey(mCaptionAZ)
            End If
        End Set
    End Property
    Public Property SuchMessage() As String
        Get
            Return mSuchMessage
        End Get
        Set(ByVal Value As String)
            If Value <> mSuchMessage Then
                mSuchMessage = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' MessageText eines Feldes setzen
    ''' </summary>
    ''' <param name="CtrlIndex"></param>
    ''' <param name="Text">Der Text</param>
    ''' <param name="MitToolTip">Mit Tooltip verknüpfen</param>
    ''' <remarks></remarks>
    Public Sub SetMessageText(ByVal CtrlIndex As eAdrFields, ByVal Text As String, Optional ByVal MitToolTip As Boolean = True)
        ' The range check keeps the index inside mTxt. Values outside 0 to 8 are ignored.
        If CtrlIndex >= eAdrFields.fVorname AndAlso CtrlIndex <= eAdrFields.fAz Then
            With mTxt(CtrlIndex)
                If mTxt(CtrlIndex) IsNot Nothing Then
                    .Message = Text
                    If MitToolTip Then
                        ToolTip.SetToolTip(mTxt(CtrlIndex), Text)
                    End If
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Cursorposition eines Feldes setzen
    ''' </summary>
    ''' <param name="CtrlIndex"></param>
    ''' <param name="Position"></param>
    ''' <remarks></remarks>
    Public Sub SetSelStart(ByVal CtrlIndex As eAdrFields, ByVal Position As Integer)
        If CtrlIndex >= eAdrFields.fVorname AndAlso CtrlIndex <= eAdrFields.fAz Then
            With mTxt(CtrlIndex)
                .SelStart = Position
            End With
        End If
    End Sub
    ''' <summary>
    ''' Gewünschtes Control sperren.
    ''' Alle anderen Controls können geändert werden. Der Inhalt des gesperrten Controls kann nicht verändert werden.
    ''' </summary>
    ''' <param name="CtrlIndex"></param>
    ''' <param name="NoTabStop"></param>
    ''' <remarks></remarks>
    Public Sub LockField(ByVal CtrlIndex As eAdrFields, Optional ByVal NoTabStop As Boolean = False)
        If CtrlIndex >= eAdrFields.fVorname AndAlso CtrlIndex <= eAdrFields.fAz Then
            With mTxt(CtrlIndex)
                .ReadOnly = True
                .TabStop = Not NoTabStop
            End With
        End If
    End Sub
    ''' <summary>
    ''' Gewünschtes Control entsperren.
    ''' </summary>
    ''' <param name="CtrlIndex"></param>
    ''' <remarks></remarks>
    Public Sub UnlockField(ByVal CtrlIndex As eAdrFields)
        If CtrlIndex >= eAdrFields.fVorname AndAlso CtrlIndex <= eAdrFields.fAz Then
            With mTxt(CtrlIndex)
                .Locked = False
                .TabStop = True
            End With
        End If
    End Sub
    ''' <summary>
    ''' Fokus zum angegebenen Feld setzen.
    ''' </summary>
    ''' <param name="CtrlIndex"></param>
    ''' <remarks></remarks>
    Public Sub SetFocusTo(ByVal CtrlIndex As eAdrFields)
        WSSetFocus(mTxt(CtrlIndex))
    End Sub
    Public ReadOnly Property LastControlIndex() As eAdrFields
        Get
            Return eAdrFields.fVorname
        End Get
    End Property

    ''' <summary>
    ''' Key: Zugriff auf die zugrunde liegende Datenbank<br></br>
    ''' Return: Datenbank-Referenz
    ''' </summary>
    ''' <value>die Datenbank-Referenz</value>
    ''' <returns>die Datenbank-Referenz</returns>
    ''' <remarks></remarks>
    Public Property Datenbank() As clsWSDB
        Get
            Dim db As clsWSDB = Nothing
            If mRS IsNot Nothing Then
                db = mRS.DB
            End If
            Return db
        End Get
        Set(ByVal value As clsWSDB)
            ' Nothing keeps the current recordset, but the field definitions are read again either
            ' way.
            If value IsNot Nothing Then
                mRS = value.Records
            End If
            SetDefinitions()
        End Set
    End Property
    ''' <summary>
    ''' Zugriff auf das AZ setzen / holen.
    ''' Nach Setzen des AZ wird automatisch ein Change-Event ausgelöst.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AZ() As String
        Get
            FuelleAdrObject()
            Return mAdresse.Az
        End Get
        Set(ByVal Value As String)
            ' With the Aktenzeichen hidden, the value is dropped and no Change is raised.
            If mMitAktenzeichen Then
                mTxt(eAdrFields.fAz).Text = Value
                RaiseEvent Change()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Zugriff auf Name1 setzen / holen.
    ''' Nach Setzen von Name1 wird automatisch ein Change-Event ausgelöst.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Name1() As String
        Get
            FuelleAdrObject()
            Return mAdresse.Name1
        End Get
        Set(ByVal Value As String)
            mTxt(eAdrFields.fVorname).Text = Value
            RaiseEvent Change()
        End Set
    End Property
    ''' <summary>
    ''' Zugriff auf Name2 setzen / holen.
    ''' Nach Setzen von Name2 wird automatisch ein Change-Event ausgelöst.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Name2() As String
        Get
            FuelleAdrObject()
            Return mAdresse.Name2
        End Get
        Set(ByVal Value As String)
            mTxt(eAdrFields.fNachname).Text = Value
            RaiseEvent Change()
        End Set
    End Property
    ''' <summary>
    ''' Zugriff auf Strasse setzen / holen.
    ''' Nach Setzen von Strasse wird automatisch ein Change-Event ausgelöst.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Strasse() As String
        Get
            FuelleAdrObject()
            Return mAdresse.Strasse
        End Get
        Set(ByVal Value As String)
            With mTxt(eAdrFields.fStrasse)
                If mSucheNach = eSuchTyp.suStrasse Then
                    ' The trailing space and caret placement match FuelleControls during a street
                    ' search.
                    .Text = Value & " "
                    .SelStart = Len(.Text)
                Else
                    .Text = Value
                End If
                RaiseEvent Change()
            End With
        End Set
    End Property
    ''' <summary>
    ''' Zugriff auf PLZOrt setzen / holen.
    ''' Nach Setzen von PLZOrt wird automatisch ein Change-Event ausgelöst.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PLZOrt() As String
        Get
            FuelleAdrObject()
            Return mAdresse.PLZOrt
        End Get
        Set(ByVal Value As String)
            mTxt(eAdrFields.fPLZ).Text = Value
            RaiseEvent Change()
        End Set
    End Property
    ''' <summary>
    ''' Zugriff auf Zusatz setzen / holen.
    ''' Nach Setzen des Zusatz-Feldes wird automatisch ein Change-Event ausgelöst.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Zusatz() As String
        Get
            FuelleAdrObject()
            Return mAdresse.Zusatz
        End Get
        Set(ByVal Value As String)
            mTxt(eAdrFields.fZusatz).Text = Value
            RaiseEvent Change()
        End Set
    End Property
    ''' <summary>
    ''' Aktuellen Wert von MsgControl holen oder neuen Wert setzen.
    ''' Wird hier der Wert gesetzt, so ist der übergeordneten Instanz (Form) damit mitgeteilt,
    ''' daß die Messages in ein bestimmtes Feld geschrieben werden sollen.
    ''' </summary>
    ''' <value>Ein Editfeld-Control</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MsgControl() As Control
        Get
            Return mMsgControl
        End Get
        Set(ByVal Value As Control)
            Dim Index As Integer
            mMsgControl = Value

            For Index = 0 To MAXEDITFIELDS
                ' The stored control is passed on to all nine fields.
                mTxt(Index).MsgControl = MsgControl
            Next Index
        End Set
    End Property
    ''' <summary>
    ''' AutoSelect einstellen / feststellen.
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AutoSelect() As Boolean
        Get
            Return mTxt(0).AutoSelect
        End Get
        Set(ByVal Value As Boolean)
            Dim CtrlIndex As Integer

            For CtrlIndex = 0 To MAXEDITFIELDS
                mTxt(CtrlIndex).AutoSelect = Value
            Next CtrlIndex
        End Set
    End Property
#End Region

#Region " Public Sub Clear "
    ''' <summary>
    ''' Setzt die Anzeige zurück. Der Inhalt der Adress-Referenz bleibt davon unberührt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        Dim Index As Integer


        For Index = 0 To MAXEDITFIELDS
            mTxt(Index).Clear()
        Next Index
        ' A fresh Adresse replaces the held one. An object set earlier through Adresse is no
        ' longer filled by later reads.
        mAdresse = New Adresse

        lblInfo0.Visible = False
        lblInfo1.Visible = False
        lblInfo2.Visible = False
        lblInfo3.Visible = False

        ' The current record is disposed here, including one passed in through Record, so callers
        ' must not keep using it. The compare baseline is not reset.
        mRecord?.Dispose()
        mRecord = Nothing
    End Sub
#End Region

#Region " Public Properties "
    Public Property SpecialCR() As Boolean
        '------------------------------------------------------------------------------------
        ' Legt fest, ob per Cursor-Key-Down der Focus auf das nächste Feld gelegt werden soll
        ' Beim Verlassen des letzten Feldes wird abhängig von der Einstellung von FKeyFocusReset
        ' wieder das erste Feld aktiviert bzw. das Event PastLastElement ausgelöst
        ' einzustellen / feststellen.
        '------------------------------------------------------------------------------------
        Get
            Return mTxt(0).SpecialCR
        End Get
        Set(ByVal Value As Boolean)
            Dim Index As Integer
            For Index = 0 To MAXEDITFIELDS
                mTxt(Index).SpecialCR = Value
            Next Index
        End Set
    End Property

    Public Property TitleAlign() As ContentAlignment
        '----------------------------------------------------------------------
        ' Legt fest, wie die Überschrift ausgerichtet wird
        ' einstellen / feststellen.
        '----------------------------------------------------------------------
        Get
            Return mTxt(0).TitleAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Dim Index As Integer
            For Index = 0 To MAXEDITFIELDS
                mTxt(Index).TitleAlign = Value
            Next Index
        End Set
    End Property
#End Region

#Region " Public Properties Indexed "
    ''' <summary>
    ''' Stellt die ToolTip-Einträge der einzelnen Text-Controls (Sender) zur Verfügung.
    ''' </summary>
    ''' <remarks></remarks>
    Default Public WriteOnly Property ToolTipCTL(ByVal Index As eAdrFields) As String
        Set(ByVal Value As String)
            If Index >= eAdrFields.fVorname AndAlso Index <= eAdrFields.fAz Then
                ToolTip.SetToolTip(mTxt(Index), Value)
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Legt fest, welches Verhalten der Speichern-Button haben soll.
    ''' sOhneSpeichern keinen Button anzeigen.
    ''' sMitSpeichern Button anzeigen und Event auslösen.
    ''' sMitEvent Button nur anzeigen wenn kein Datenbank-Objekt angeschlossen ist
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SaveType() As eSaveType
        Get
            Return mSaveType
        End Get
        Set(ByVal Value As eSaveType)
            mSaveType = Value
            ' The button appears only for a save type other than sOhneSpeichern and only while
            ' buttons are enabled at all.
            btnSpeichern.Visible = (mSaveType <> eSaveType.sOhneSpeichern) AndAlso mMitButtons
        End Set
    End Property


    Private Sub mRS_RecordChange(ByVal SatzNr As Integer) Handles mRS.RecordChange
        ' A change that comes from this control's own SaveAdress is ignored, as is any record
        ' other than the one shown. Passing False keeps locked (ReadOnly) name fields as the user
        ' left them.
        If mRecordUpdating = False Then
            If mRecord IsNot Nothing Then
                If SatzNr = mRecord.Satznummer Then
                    FuelleAdrAusRecord()
                    FuelleControls(False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adresse aus den Variablen füllen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FuelleAdrObject()
        If mAdresse Is Nothing Then
            mAdresse = New Adresse
        End If
        With mAdresse
            .Vorname = mTxt(eAdrFields.fVorname).Text
            .Nachname = mTxt(eAdrFields.fNachname).Text

            .Strasse = mTxt(eAdrFields.fStrasse).Text
            ' PLZ and town are always joined by one space. PLZ "12345" with an empty town gives
            ' "12345 ".
            .PLZOrt = mTxt(eAdrFields.fPLZ).Text & " " & mTxt(eAdrFields.fOrt).Text

            If mMitZusatz Then
                .Zusatz = mTxt(eAdrFields.fZusatz).Text
            Else
                ' Hidden fields give Nothing rather than stale text.
                .Zusatz = Nothing
            End If
            If mMitAktenzeichen Then
                .Az = mTxt(eAdrFields.fAz).Text
            Else
                .Az = Nothing
            End If
        End With
        SetImages()
    End Sub
    ''' <summary>
    ''' Adressbuch anzeigen
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Private Sub ShowDB(ByVal Index As Integer, Optional ByVal SucheNachNr As Boolean = False)
        Dim Indiz As Integer
        Dim Found As Boolean
        Dim Options As Dictionary(Of String, Object) = Nothing
        Dim Ctl As clsControl
        If mMitButtons Then
            If mRS IsNot Nothing Then
                If mRS.Count > 0 Then
                    mSearching = True
                    If Index = eAdrFields.fVorname Then
                        If SucheNachNr Then
                            Indiz = SetIndexByName("Nr")
                        Else
                            Indiz = SetIndexByName("Name 1")
                        End If
                    Else
                        If Index = eAdrFields.fNachname Then
                            Indiz = SetIndexByName("Name 2")
                        Else
                            Indiz = SetIndexByName("Name 1")
                        End If
                    End If
                    If SucheNachNr Then
                        If mRS IsNot Nothing Then
                            ' The number search moves to the typed key and accepts the record only
                            ' when its number field equals the typed text exactly. A nearby record
                            ' found by MoveTo does not count.
                            mRecord = mRS.Index(Indiz).MoveTo(mTxt(Index).Text, Nothing, Nothing)
                            If mRecord IsNot Nothing Then
                                Found = mRecord.Fields(mNrFeld) = mTxt(Index).Text
                            End If
                        End If
                    Else
                        If Options Is Nothing Then Options = New Dictionary(Of String, Object)
                        Ctl = mRS.Control.Masken.Maske("Adressen")
                        If Ctl IsNot Nothing Then Options.Add("Maske", Ctl)
                        Options.Add("ReadOnly", False)
                        If Indiz = 0 Then
                            Indiz = 1
                        Else
                            ' Field-based index numbers from mIndexField are translated into the
                            ' database's index numbering before SetIndex.
                            Indiz = mRS.Control.IndexNr(Indiz)
                        End If
                        mRS.DB.SetIndex(Indiz)
                        On Error GoTo ErrorHandler
                        mRecord = DBSelectAt(mRS.DB, "Adressen", mTxt(Index).Text, Options)
                        If mRecord IsNot Nothing Then Found = True
                        On Error GoTo 0
                    End If

                    If Found Then
                        If mRecord IsNot Nothing Then
                            FuelleAdrAusRecord()
                            FuelleControls(False)
                            ' After a successful lookup, focus goes to the Aktenzeichen when it is
                            ' shown, otherwise back to the field the search started from.
                            If mMitAktenzeichen Then
                                WSSetFocus(mTxt(eAdrFields.fAz))
                            Else
                                WSSetFocus(mLastCtrl)
                            End If
                            ' FKey 3 tells the host that a lookup filled the address, and FKey 9
                            ' further down that a number search found nothing.
                            RaiseEvent FKey(mTxt(eAdrFields.fVorname), 3)
                            RaiseEvent Change()
                        End If
                    Else
                        If SucheNachNr Then
                            RaiseEvent FKey(eAdrFields.fVorname, 9)
                        Else
                            If mLastCtrl IsNot Nothing Then
                                WSSetFocus(mLastCtrl)
                            End If

                        End If
                    End If
                Else
                    WSMsgBox("Es sind (noch) keine Daten in der Datenbank gespeichert!", "Datenbank öffnen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                End If
            Else
                WSMsgBox("Es ist kein Datenbank-Objekt vorhanden !", "Datenbank anzeigen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
            End If
            mSearching = False
        End If
        Exit Sub
ErrorHandler:
        ' Error 6 is the Visual Basic overflow error. It is answered with a hint to reorganise the
        ' address database, and execution resumes with the statement after the failing one.
        Select Case Err.Number
            Case 6
                WSMsgBox(Err.Description & vbCr & vbCr & "Eine Reorganisation der Adress-Datenbank behebt dieses Problem!", "Adress-Datenbank", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
                Resume Next
            Case Else
                WSMsgBox(Err.Description, "Adress-Datenbank", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
                mSearching = False
        End Select
    End Sub
    ''' <summary>
    ''' Index aufgrund des Indexnamens finden.
    ''' </summary>
    ''' <param name="IndexName">Name des zugehörigen Index</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetIndexByName(ByVal IndexName As String) As Integer
        Dim Index As Integer
        Dim Indiz As Integer
        If mAnzahlIndizes > 0 Then
            For Index = 0 To mAnzahlIndizes - 1
                ' The match is case-insensitive on substrings, and the first index wins. The
                ' result is 0 when nothing matches, which ShowDB treats as index 1.
                If InStr(1, UCase(mIndexNames(Index)), UCase(IndexName)) > 0 Then
                    Indiz = mIndexField(Index)
                    Exit For
                End If
            Next Index
        End If
        Return Indiz
    End Function
    ''' <summary>
    ''' Adresseninformationen suchen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SucheAdresse()
        If mMitSuchen Then
            mSearching = True
            If mLastCtrl IsNot Nothing Then
                If mLastCtrl Is mTxt(eAdrFields.fStrasse) Then
                    mSucheNach = eSuchTyp.suStrasse
                Else
                    mSucheNach = eSuchTyp.suAdresse
                End If
                RaiseEvent Suchen(mSucheNach, mLastCtrl.Text)
                ' mSucheNach is set only while the Suchen event runs. During that time, a handler
                ' that calls Strasse, Record or Adresse gets the trailing space and end-of-text
                ' caret. Once the event returns it goes back to suKein, and later assignments
                ' behave normally.
                mSucheNach = eSuchTyp.suKein
            End If
        End If
        mSearching = False
    End Sub
    ''' <summary>
    ''' Text in Array aufnehmen und Buchstaben mit doppeltem &amp; doppelt darstellen
    ''' </summary>
    ''' <param name="Text"></param>
    ''' <remarks></remarks>
    Private Sub AddHotkey(ByVal Text As String)
    End Sub
    ''' <summary>
    ''' Inhalt mit Sicherungs-Variable vergleichen
    ''' </summary>
    ''' <returns>True, wenn der Inhalt geändert wurde, False, wenn der Inhalt NICHT geändert wurde</returns>
    ''' <remarks></remarks>
    Private Function CompareContent() As Boolean
        Dim Index As Integer
        Dim lContent As String = String.Empty

        For Index = 0 To MAXEDITFIELDS
            lContent = lContent & mTxt(Index).Text
        Next Index
        ' Only the joined text is compared. Moving characters between neighbouring fields without
        ' changing the joined string, for example "Ab"+"c" to "A"+"bc", counts as unchanged.
        Return mContent <> lContent
    End Function
    ''' <summary>
    ''' vorhandene Adresse speichern
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveAdress()
        ' Only the sMitEvent case, or sMitSpeichern with either no recordset or at least one
        ' address object, hands saving to the host via the Speichern event. Every other case
        ' writes the fields straight into the record below.
        If mSaveType = eSaveType.sMitEvent OrElse (mSaveType = eSaveType.sMitSpeichern AndAlso (mRS Is Nothing OrElse mAnzahlAdressen > 0)) Then
            RaiseEvent Speichern()
        Else
            ' Speichern wird angesprochen
            If mRS IsNot Nothing Then
                If mRecord Is Nothing Then
                    ' Without a current record a new one is added before the fields are written.
                    mRecord = mRS.Add(False)
                End If

                If mRecord IsNot Nothing Then
                    ' This flag stays set across Update so that the RecordChange event raised for
                    ' this same record does not reload it over the data being written.
                    mRecordUpdating = True
                    FuelleAdrObject()
                    With mAdresse
                        If mN1Feld > 0 Then mRecord.Fields(mN1Feld) = .Name1
                        If mN2Feld > 0 Then mRecord.Fields(mN2Feld) = .Name2
                        If mZFeld > 0 Then mRecord.Fields(mZFeld) = .Zusatz
                        If mSFeld > 0 Then mRecord.Fields(mSFeld) = .Strasse
                        If mOFeld > 0 Then mRecord.Fields(mOFeld) = .PLZOrt
                        If mFaxFeld > 0 Then mRecord.Fields(mFaxFeld) = .Fax
                        If mEMailFeld > 0 Then mRecord.Fields(mEMailFeld) = .Email
                        If mGebFeld > 0 Then
                            mRecord.Fields(mGebFeld) = .Property("Geburtsdatum")
                        End If
                    End With
                    mRecord.Update()
                    mRecordUpdating = False
                End If
            End If
        End If
    End Sub
#Region " Events "
    ''' <summary>
    ''' Bereinigen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub wsAdresse_DisposeWS() Handles Me.DisposeWS
        mTxt = Nothing
        mTxt = Nothing
        mInfo = Nothing
        mInfo = Nothing
        mLastCtrl?.Dispose()
        mLastCtrl = Nothing
        ' The control given as MsgControl is disposed together with this control.
        mMsgControl?.Dispose()
        mMsgControl = Nothing
    End Sub
    ''' <summary>
    ''' Enter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub wsAdresse_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Each entry into the control sets a new baseline, so Leave reports only edits made during
        ' this visit.
        InitCompareString()
    End Sub
    ''' <summary>
    ''' Leave
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub wsAdresse_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        If CompareContent() Then
            RaiseEvent Change()
        End If
    End Sub
    ''' <summary>
    ''' Enter-Event im Editfeldteil
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtVorname_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNachname.Enter, txtVorname.Enter, txtZusatz.Enter, txtStrasse.Enter, txtPLZ.Enter, txtAz.Enter, txtHausNr.Enter, txtLand.Enter, txtOrt.Enter
        With CType(sender, Editfield)
            mDummyCaption = .Caption
            ' Ampersands are removed from the caption while the field has focus. The original
            ' caption is kept in mDummyCaption for restoring on Leave.
            .Caption = Replace(.Caption, "&", Nothing)
            ' 32767 puts the caret at the end of any text of realistic length.
            .SelStart = 32767
            ' The text at entry is kept for the change check in the Leave handler.
            mTresor = .Text
        End With
        mLastCtrl = CType(sender, Control)
    End Sub

    ''' <summary>
    ''' Funktionstaste in einem der Editfelder gedrückt
    ''' </summary>
    ''' <param name="sender">Control, in dem die Taste gedrückt wurde</param>
    ''' <param name="FKeyNumber">Nummer der Funktionstaste (F3,F6,F9)</param>
    ''' <remarks></remarks>
    Private Sub txtVorname_FKey(ByVal sender As Object, ByRef FKeyNumber As Integer) Handles txtVorname.FKey, txtNachname.FKey, txtStrasse.FKey, txtPLZ.FKey, txtAz.FKey, txtLand.FKey, txtOrt.FKey, txtZusatz.FKey, txtHausNr.FKey
        Dim Feld As Integer
        Dim Onr As String = String.Empty
        Dim Ort As String = String.Empty
        Dim PlzOrt As String = String.Empty
        Static FKeyNumberBusy As Boolean

        ' The Static flag is kept per instance. It blocks re-entry while a lookup or host handler
        ' triggers further function-key handling, for example the PLZ completion on Leave.
        If FKeyNumberBusy = False Then
            FKeyNumberBusy = True

            mLastCtrl = CType(sender, Editfield)

            Select Case True
                Case sender Is mTxt(eAdrFields.fVorname), sender Is mTxt(eAdrFields.fNachname)
                    '--------------------------------------------------------
                    ' F3 & F6 & F9 aktiv
                    '--------------------------------------------------------
                    If sender Is mTxt(eAdrFields.fVorname) Then
                        Feld = eAdrFields.fVorname
                    Else
                        Feld = eAdrFields.fNachname
                    End If

                    Select Case FKeyNumber
                        Case 3 'F3
                            ' F3 in either name field always searches the "Name 1" index with the
                            ' text of the first-name field.
                            ShowDB(0)
                        Case 6 'F6
                            SucheAdresse()
                        Case 9 'F9
                            ' A number search needs a known number field, text in the first-name
                            ' field and F9 pressed in that field. Otherwise F9 goes to the host.
                            If mNrFeld > 0 AndAlso Len(mTxt(eAdrFields.fVorname).Text) > 0 AndAlso Feld = eAdrFields.fVorname Then
                                ShowDB(Feld, True)
                            Else
                                RaiseEvent FKey(Feld, FKeyNumber)
                            End If
                        Case Else
                            RaiseEvent FKey(Feld, FKeyNumber)
                    End Select
                Case sender Is mTxt(eAdrFields.fStrasse)
                    Select Case FKeyNumber
                        Case 6 'F6
                            SucheAdresse()
                        Case Else
                            RaiseEvent FKey(Feld, FKeyNumber)
                    End Select

                Case sender Is mTxt(eAdrFields.fPLZ), sender Is mTxt(eAdrFields.fOrt)
                    Select Case FKeyNumber
                        Case 3 'F3
                            With mTxt(eAdrFields.fPLZ)
                                PlzOrt = .Text
                                If Len(PlzOrt) > 0 Then
                                    ' The lookup text is "PLZ Ort", or only Ort when PLZ is empty.
                                    ' PLZ "12345" and Ort "Musterstadt" give "12345 Musterstadt".
                                    PlzOrt = PlzOrt & " " & mTxt(eAdrFields.fOrt).Text
                                Else
                                    PlzOrt = mTxt(eAdrFields.fOrt).Text
                                End If
                            End With
                            ' The street is passed along so the lookup can narrow the result. On
                            ' success, the returned place number replaces the PLZ text.
                            If clsPlzOrt.PLZOrt(PlzOrt, mTxt(eAdrFields.fStrasse).Text, Onr, Ort, Nothing, False) Then
                                mTxt(eAdrFields.fPLZ).Text = Onr
                                mTxt(eAdrFields.fOrt).Text = Ort
                                ' Manches Mal funzt das SelStart nicht richtig...
                                mTxt(eAdrFields.fOrt).SelStart = Len(Ort) + 1
                            End If

                        Case Else
                            RaiseEvent FKey(Feld, FKeyNumber)
                    End Select


                Case Else
                    RaiseEvent FKey(Feld, FKeyNumber)
            End Select

            FKeyNumberBusy = False
        End If
    End Sub


    ''' <summary>
    ''' Leave-Event im Editfeldteil
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtVorname_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNachname.Leave, txtVorname.Leave, txtZusatz.Leave, txtStrasse.Leave, txtPLZ.Leave, txtAz.Leave, txtHausNr.Leave, txtLand.Leave, txtOrt.Leave
        CType(sender, Editfield).Caption = mDummyCaption

        If sender Is mTxt(eAdrFields.fPLZ) Then
            '-------------------------------------------------------------------
            ' Suche nach einziger Ort-Nr
            '-------------------------------------------------------------------
            With mTxt(eAdrFields.fPLZ)
                ' Completion runs only for exactly five characters with a positive value. "01234"
                ' gives 1234 and is looked up, "00000" gives 0 and is skipped.
                If Len(.Text) = 5 Then
                    If IntVal(Strings.Left(.Text, 5)) > 0 Then
                        txtVorname_FKey(txtPLZ, 3)
                    End If
                End If
            End With

        End If

        With CType(sender, Editfield)
            If Len(.Text) > 0 Then
                ' The caret goes back to the start so the beginning of longer text is visible
                ' after leaving.
                .SelStart = 0
            End If
        End With
        ' This flag is sticky. It turns True the first time any field is left with text different
        ' from its text on Enter, and only assigning a new Record sets it back to False.
        If mAdrAenderung = False Then mAdrAenderung = mTresor <> CType(sender, Editfield).Text
    End Sub


    ''' <summary>
    ''' KeyDown-Event für den UserControl-Bereich.
    ''' Mithilfe der Funktionstasten F3/F9 kann die Expanded-Funktion aktiviert/deaktiviert werden
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub wsAdresse_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyClass.KeyDown
        ' Shift+F3 saves and Shift+F9 expands, both through the shared button handler with the
        ' matching button as sender.
        If e.Shift AndAlso e.KeyCode = Keys.F3 Then
            e.Handled = True
            If mSaveType <> eSaveType.sOhneSpeichern Then
                btnAdressDB_Click(btnSpeichern, New System.EventArgs)
            End If
        ElseIf e.Shift AndAlso e.KeyCode = Keys.F9 Then
            If mAllowExpanding Then
                e.Handled = True
                btnAdressDB_Click(btnExpand, New System.EventArgs)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Alle Buttonklicks
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAdressDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdressDB.Click, btnExpand.Click, btnSpeichern.Click, btnSuchen.Click
        Static Going As Boolean

        ' The Static flag is kept per instance and ignores clicks while a previous click is still
        ' being handled, for example during a lookup dialog.
        If Going = False Then
            Going = True
            ' Buttons clicked before any field had focus act as if the first-name field were last.
            If mLastCtrl Is Nothing Then
                mLastCtrl = mTxt(eAdrFields.fVorname)
            End If
            Select Case True
                Case sender Is btnAdressDB
                    ' The address-book button only searches when focus last was in a name field.
                    ' Otherwise the click does nothing.
                    If mLastCtrl IsNot Nothing Then

                        If mLastCtrl Is mTxt(eAdrFields.fVorname) Then
                            ShowDB(eAdrFields.fVorname)
                        ElseIf mLastCtrl Is mTxt(eAdrFields.fNachname) Then
                            ShowDB(eAdrFields.fNachname)
                        End If

                    End If
                Case sender Is btnExpand
                    RaiseEvent Expand()
                Case sender Is btnSpeichern
                    ' Saving needs text in at least one of the two name fields.
                    If Len(mTxt(eAdrFields.fVorname).Text) + Len(mTxt(eAdrFields.fNachname).Text) > 0 Then
                        SaveAdress()
                        WSSetFocus(mLastCtrl)
                    End If
                Case sender Is btnSuchen
                    SucheAdresse()
            End Select
            Going = False
        End If
    End Sub

    ''' <summary>
    ''' Resize
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub wsAdresse_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim ButtonWidth As Integer
        ' The button width is captured once and reused, so later size changes of the button do not
        ' move the split.
        If mMyButtonWidth = 0 Then
            mMyButtonWidth = btnAdressDB.Width
        End If

        Dim ContentWidth As Integer = Me.ClientRectangle.Width - mTitleWidth - ABSTAND
        If mMitButtons Then
            ContentWidth = ContentWidth - mMyButtonWidth - (2 * ABSTAND)
        End If
        ' Integer division halves the content width between the name fields: 201 gives 100 each.
        ' This overrides the name-row positions Adjust set whenever the control is resized.
        ButtonWidth = ContentWidth \ 2

        txtVorname.Width = mTitleWidth + ButtonWidth
        txtNachname.Location = New Point(mTitleWidth + ButtonWidth + ABSTAND, txtVorname.Top)
        txtNachname.Width = ButtonWidth - ABSTAND
    End Sub

    ''' <summary>
    ''' TitelAutoSize an alle Editfelder mit Titel weitergeben
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeControls()
        For Each Ctrl As Control In Me.Controls
            If TypeOf Ctrl Is Editfield Then
                With CType(Ctrl, Editfield)
                    ' Only fields with a title column (TitleWidth > 0) take the setting.
                    ' First-name-adjacent fields laid out with TitleWidth 0 are left alone.
                    If .TitleWidth > 0 Then .TitelAutoSize = mTitelAutosize
                End With
            End If
        Next
    End Sub

#End Region
End Class
