' Places an address block in consecutive elements of a wizard page: four base edit fields (Name 1,
' Name 2, street, postal code/city), plus an optional file reference, three bank fields, phone,
' fax and e-mail. It also moves data between those elements and the Adresse structure. The Mit*
' setters grow or shrink the element count that Elemente reports, so a caller can reserve room.
' The wizard's initialize event then recomputes every optional slot as an absolute element index
' from UseElement. Load fills the elements from Adresse, the focus and F8 handlers pull a stored
' address by its number, validation checks required entries, and saving copies element results
' back into Adresse, so UseElement, UsePage and the Mit* flags must be set before the wizard
' raises its initialize event.
Imports System.ComponentModel
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.DBs

''' <summary>
''' Klasse zum verwalten der Adressen mithilfe eines Assistenten
''' </summary>
Public Class clsAdressAssi : Inherits WSRtmNet.WSDispose

    ''' <summary>
    ''' Number of base elements the address always occupies: Name 1, Name 2, street and postal
    ''' code/city at UseElement through UseElement + 3.
    ''' </summary>
    Private Const AnzahlFelder As Integer = 4

    ''' <summary>
    ''' Nummer des Pages, auf dem die Adressen angezeigt werden/werden sollen
    ''' </summary>
    Public UsePage As Integer
    ''' <summary>
    ''' Nummer des ersten Elements der Adresse. Der Assistent MUSS an der entsprechenden Stelle sein Ok
    ''' </summary>
    Public UseElement As Integer
    ''' <summary>
    ''' Der Assistent, der die Eingabe übernimmt
    ''' </summary>
    Public WithEvents Assi As frmWSAssistent
    ''' <summary>
    ''' Bei aktivierter Bankverbindung muss ein Kredit-Institut angegeben sein (Standard=0)
    ''' </summary>
    Public MussBank As Boolean
    ''' <summary>
    ''' Adress-Struktur, die diese Klasse verwaltet
    ''' </summary>
    Public Adresse As WSRtmNet.Adresse

    ''' <summary>
    ''' Copy of the base count; the single-field Mit* setters only decrement mFelder while it is
    ''' above this value, so removing fields never cuts into the four base elements.
    ''' </summary>
    Private ReadOnly mAnzahlFelder As Integer
    ''' <summary>
    ''' Flags set by the Mit* properties; every handler below tests them to decide which optional
    ''' elements to lay out, show, fill, check and save.
    ''' </summary>
    Private mMitAktenzeichen As Boolean, mMitBank As Boolean,
            mMitFax As Boolean, mMitEmail As Boolean, mMitEGVP As Boolean, mMitTelefon As Boolean
    ''' <summary>
    ''' mFelder is the running count of elements the address needs, starting at 4; the initialize
    ''' handler resets it to 4 and rebuilds it from the flags.
    ''' </summary>
    Private mUseWidth As Integer, mFelder As Integer
    ''' <summary>
    ''' Index of the first element of each optional block, with 0 meaning the block has no slot. The
    ''' setters store a count-based number (5 for the first extra field), and the initialize handler
    ''' replaces it with UseElement plus the running count, the absolute index the other handlers
    ''' use.
    ''' </summary>
    Private mFeldAZ As Integer, mFeldBank As Integer, mFeldFax As Integer, mFeldeMail As Integer, mFeldTelefon As Integer
    Private mMussFax As Boolean, mMussEmail As Boolean
    Private ReadOnly mMussTelefon As Boolean
    Private mHilfe As String

    ''' <summary>
    ''' Herstellen des Objekts
    ''' </summary>
    Public Sub New()

        ' mFelder starts equal to the base count, so Elemente reports 4 until an optional field is
        ' switched on.
        Me.mAnzahlFelder = AnzahlFelder
        mFelder = mAnzahlFelder
        Adresse = New WSRtmNet.Adresse

    End Sub

    ''' <summary>
    ''' With MussEmail set, an empty e-mail element cancels validation unless MitEGVP is also set.
    ''' </summary>
    Public Property MussEmail As Boolean
        Get
            Return mMussEmail
        End Get
        Set(ByVal value As Boolean)
            mMussEmail = value
        End Set
    End Property

    ''' <summary>
    ''' With MussFax set, an empty fax element cancels validation at once, before the e-mail and
    ''' phone checks run.
    ''' </summary>
    Public Property MussFax As Boolean
        Get
            Return mMussFax
        End Get
        Set(ByVal value As Boolean)
            mMussFax = value
        End Set
    End Property

    ''' <summary>
    ''' Switches the e-mail element to SAFE-ID entry: load changes its caption and extension prefix,
    ''' and validation then rejects text that passes the e-mail check instead of requiring it.
    ''' </summary>
    Public Property MitEGVP As Boolean
        Get
            Return mMitEGVP
        End Get
        Set(ByVal value As Boolean)
            mMitEGVP = value
        End Set
    End Property

    ''' <summary>
    ''' Erweitert ein Element in der Antragsmaske um die Eingabe Email-Adresse
    ''' </summary>
    Public Property MitEmail As Boolean
        Get
            Return mMitEmail
        End Get
        Set(ByVal Value As Boolean)

            mMitEmail = Value
            ' A slot is taken only when none is held yet, so setting True twice counts the field
            ' once; with mFelder = 4 the e-mail field gets 5 and mFelder becomes 5.
            If mMitEmail Then
                If mFeldeMail = 0 Then
                    mFeldeMail = mFelder + 1
                    mFelder = mFeldeMail
                End If
            Else
                ' Only a slot that was actually taken is freed, and mFelder never drops to the
                ' base count this way; the numbers held by other fields are left as they are.
                If mFeldeMail <> 0 AndAlso mFelder > mAnzahlFelder Then
                    mFeldeMail = 0
                    mFelder -= 1
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Erweitert ein Element in der Antragsmaske um die Eingabe Telefon
    ''' </summary>
    Public Property MitTelefon As Boolean
        Get
            Return mMitTelefon
        End Get
        Set(ByVal Value As Boolean)

            mMitTelefon = Value
            If mMitTelefon Then
                ' Same slot rule as the e-mail field: one element, taken once, at mFelder + 1.
                If mFeldTelefon = 0 Then
                    mFeldTelefon = mFelder + 1
                    mFelder = mFeldTelefon
                End If
            Else
                ' Freed only if a slot was taken and extra elements are counted.
                If mFeldTelefon <> 0 AndAlso mFelder > mAnzahlFelder Then
                    mFeldTelefon = 0
                    mFelder -= 1
                End If
            End If

        End Set
    End Property


    ''' <summary>
    ''' Erweitert ein Element in der Antragsmaske um eine Zeile für Aktenzeichen
    ''' </summary>
    Public Property MitAktenzeichen As Boolean
        Get
            Return mMitAktenzeichen
        End Get
        Set(ByVal Value As Boolean)

            mMitAktenzeichen = Value
            If mMitAktenzeichen Then
                ' Same slot rule: one element for the file reference, taken once, at mFelder + 1.
                If mFeldAZ = 0 Then
                    mFeldAZ = mFelder + 1
                    mFelder = mFeldAZ
                End If
            Else
                If mFeldAZ <> 0 AndAlso mFelder > mAnzahlFelder Then
                    mFeldAZ = 0
                    mFelder -= 1
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Erweitert ein Element in der Antragsmaske um die Eingabe der Faxnummer
    ''' </summary>
    Public Property MitFax As Boolean
        Get
            Return mMitFax
        End Get
        Set(ByVal Value As Boolean)

            mMitFax = Value
            If mMitFax Then
                ' Same slot rule: one element for the fax number, taken once, at mFelder + 1.
                If mFeldFax = 0 Then
                    mFeldFax = mFelder + 1
                    mFelder = mFeldFax
                End If
            Else
                If mFeldFax <> 0 AndAlso mFelder > mAnzahlFelder Then
                    mFeldFax = 0
                    mFelder -= 1
                End If
            End If

        End Set
    End Property

    Public Property Hilfe As String
        Get
            ' Help text handed to the first name element when the page loads.
            Return mHilfe
        End Get
        Set(ByVal value As String)
            mHilfe = value
        End Set
    End Property

    ''' <summary>
    ''' Erweitert ein Element in der Antragsmaske um die Eingabe der Bankverbindung IBAN
    ''' </summary>
    Public Property MitBank As Boolean
        Get
            Return mMitBank
        End Get
        Set(ByVal Value As Boolean)

            mMitBank = Value
            ' Bank reserves three consecutive elements (IBAN, bank name, BIC) starting at mFelder
            ' + 1; from 4 that gives mFeldBank = 5 and mFelder = 7.
            If mMitBank Then
                If mFeldBank = 0 Then
                    mFeldBank = mFelder + 1
                    mFelder += 3
                End If
            Else
                ' The count only shrinks when bank was enabled and it covers the four base fields plus the
                ' three bank slots, e.g. 4 + 3 = 7.
                If mFeldBank <> 0 AndAlso mFelder >= AnzahlFelder + 3 Then
                    mFeldBank = 0
                    mFelder -= 3
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Breite eines Feldes, das im Assi angezeigt wird
    ''' </summary>
    Public Property UseWidth As Integer
        Get
            ' A nonzero width is applied to every address element on load; 0 leaves each element's
            ' width as the wizard has it.
            Return mUseWidth
        End Get
        Set(ByVal Value As Integer)
            mUseWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Anzahl der Elemente, die von dieser Klasse benötigt werden
    ''' </summary>
    Public ReadOnly Property Elemente As Integer
        Get
            ' Includes the four base elements; e.g. with file reference and bank switched on this
            ' returns 4 + 1 + 3 = 8.
            Return mFelder
        End Get
    End Property

    ''' <summary>
    ''' Zwingt den Assistenten, das angegebene Page zu aktualisieren
    ''' </summary>
    ''' <param name="Page">Nummer des Pages, das zu aktualisieren ist</param>
    Public Sub ForceLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String)
        ' Runs the load handler directly; it acts only when Page equals UsePage and never assigns
        ' Titel or Hilfe, so both come back unchanged.
        Assi_AssLoadPage(Page, Titel, Hilfe)
    End Sub

    ''' <summary>
    ''' Zwingt den Assistenten, das angegebene Page auf Richtigkeit zu prüfen und die Inhalte in die Adressdaten zu schreiben
    ''' </summary>
    ''' <param name="Page">Nummer des Pages, das zu schreiben ist</param>
    Public Sub ForceSaveResults(ByVal Page As Integer)
        ' Runs the save handler directly, so the same UsePage and NextPageNr checks apply and
        ' nothing is copied unless the wizard's next page number is above Page.
        Assi_AssSaveResults(Page)
    End Sub

    Private Sub clsAdressAssi_DisposeWS() Handles Me.DisposeWS

        ' Disposes the wizard together with this object and drops the reference, which also
        ' detaches the WithEvents handlers below.
        Assi?.Dispose()
        Assi = Nothing

    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

        ' Rebuilds the layout from scratch in a fixed order (file reference, bank, phone, fax,
        ' e-mail), so the indices no longer depend on the order the Mit* setters ran. With
        ' UseElement = 10 and file reference and e-mail on, this gives mFeldAZ = 14, mFeldeMail =
        ' 15 and mFelder = 6.
        mFelder = mAnzahlFelder
        If mMitAktenzeichen Then
            mFeldAZ = UseElement + mFelder
            mFelder += 1
        End If
        If mMitBank Then
            ' Bank takes three elements: IBAN at mFeldBank, bank name at +1, BIC at +2, which is
            ' why the count grows by 3.
            mFeldBank = UseElement + mFelder
            mFelder += 3
        End If
        If mMitTelefon Then
            mFeldTelefon = UseElement + mFelder
            mFelder += 1
        End If
        If mMitFax Then
            mFeldFax = UseElement + mFelder
            mFelder += 1
        End If
        If mMitEmail Then
            mFeldeMail = UseElement + mFelder
            mFelder += 1
        End If

    End Sub

    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

        With Assi

            ' Checks run only on the address page; on other pages the final line still derives
            ' Cancel from ErrObjNr.
            If Page = UsePage Then

                ' The bank check sets only ErrObjNr and Msg, and the cancel comes from the last
                ' line. It fails on an empty IBAN element, or else on a BIC element with fewer
                ' than 8 characters, so a 6-character entry fails.
                If MussBank Then
                    If Len(.Data(mFeldBank).Result) = 0 Then
                        ErrObjNr = mFeldBank
                        Msg = "Sie haben keine Kontonummer angegeben"
                    ElseIf Len(.Data(mFeldBank + 2).Result) < 8 Then
                        ErrObjNr = mFeldBank + 2
                        Msg = "Sie haben keine gültige Bankleitzahl eingegeben"
                    End If
                End If

                ' A missing fax returns at once with Cancel already set, so the e-mail and phone
                ' checks and the final assignment are skipped and cannot replace this message.
                If MussFax Then
                    If Len(.Data(mFeldFax).Result) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen eine Faxnummer angeben"
                        ErrObjNr = mFeldFax
                        Exit Sub
                    End If
                End If

                ' Runs when e-mail is required or an e-mail slot exists. An empty entry fails only
                ' if e-mail is required and SAFE-ID mode is off. A non-empty entry must pass
                ' CheckEmailAdress in normal mode and must fail it in SAFE-ID mode.
                If mMussEmail Or mFeldeMail > 0 Then
                    If Len(.Data(mFeldeMail).Result) = 0 Then
                        If mMussEmail And Not MitEGVP Then
                            Cancel = True
                            Msg = "Sie müssen eine E-Mail-Adresse angeben"
                            ErrObjNr = mFeldeMail
                        End If
                    Else
                        If Not GVDaten.Gemeinsam.CheckEmailAdress(.Data(mFeldeMail).Result) Then
                            If Not mMitEGVP Then
                                Cancel = True
                                Msg = "Sie müssen eine gültige E-Mail-Adresse angeben"
                                ErrObjNr = mFeldeMail
                            End If
                        Else
                            If mMitEGVP Then
                                Cancel = True
                                Msg = "Bitte hier KEINE E-Mail-Adresse angeben" & vbCr & "Tragen Sie hier die SAFE-ID ein"
                                ErrObjNr = mFeldeMail
                            End If
                        End If
                    End If
                End If

                If mMussTelefon Then
                    If Len(.Data(mFeldTelefon).Result) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen eine Telefonnummer angeben"
                        ErrObjNr = mFeldTelefon
                    End If
                End If

            End If

        End With

        ' Any check that set ErrObjNr cancels, including the bank check that never touches Cancel;
        ' since later checks overwrite Msg and ErrObjNr, the last failing check is the one
        ' reported.
        Cancel = ErrObjNr > 0

    End Sub

    Private Sub Assi_AssFKey(ByVal Page As Integer, ByVal Index As Integer, ByVal FKeyNumber As Integer) Handles Assi.AssFKey

        ' F8 on the first name element treats its numeric content as an address number and looks
        ' it up in the address database's number index.
        If Page = UsePage Then
            With Assi
                Select Case Index
                    Case UseElement
                        Select Case FKeyNumber
                            Case 8
                                Dim Res As String = .Result(Index)

                                If IsNumeric(Res) Then
                                    Dim Rec As clsWSRecord = DBs.Adressen.Records.Index(DBs.fAdrNummer).MoveTo(Res)
                                    If Not Rec Is Nothing Then
                                        ' The record is used only when its number equals the
                                        ' entered text, so a lookup that yields a different record
                                        ' leaves the elements untouched.
                                        If Rec.Fields(DBs.fAdrNummer) = Res Then
                                            ' Only the four base elements are filled here, through
                                            ' Result; the focus handler below also fills bank,
                                            ' phone, fax and e-mail.
                                            .Result(UseElement) = Rec.Fields(DBs.fAdrName1)
                                            .Result(UseElement + 1) = Rec.Fields(DBs.fAdrName2)
                                            .Result(UseElement + 2) = Rec.Fields(DBs.fAdrStrasse)
                                            .Result(UseElement + 3) = Rec.Fields(DBs.fAdrPLZOrt)
                                        End If
                                    End If
                                End If
                            Case Else

                        End Select

                    Case Else

                End Select
            End With
        End If

    End Sub

    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        If Page = UsePage Then

            Dim Ext As String
            With Assi
                ' Grows the wizard's element count to cover the last index this address uses, e.g.
                ' UseElement 10 with mFelder 6 needs 15; a larger count is left as it is.
                If .Elemente < (UseElement + mFelder - 1) Then
                    .Elemente = UseElement + mFelder - 1
                End If

                ' The first name element's extension names the address database and lists pairs
                ' that tie a database field to an element, written as that element's offset from
                ' UseElement; a phone element at 14 with UseElement 10 appears as offset 4.
                Ext = "@1" & DBs.Adressen.DBName & ":" & DBs.Adressen.Control.IndexNr(DBs.fAdrName1) & ":Stammadressen:0.3=" & DBs.fAdrName1
                If mMitTelefon Then
                    Ext &= "," & mFeldTelefon - UseElement & "=" & DBs.fAdrTelefon
                End If
                If mMitFax Then
                    Ext &= "," & mFeldFax - UseElement & "=" & DBs.fAdrFax
                End If
                If mMitEmail Then
                    Ext &= "," & mFeldeMail - UseElement & "=" & DBs.fAdrEMail
                End If
                If mMitBank Then
                    Ext &= "," & mFeldBank - UseElement & "=" & DBs.fAdrIBAN
                    Ext &= "," & mFeldBank - UseElement + 1 & "=" & DBs.fAdrBank
                    Ext &= "," & mFeldBank - UseElement + 2 & "=" & DBs.fAdrBIC
                End If

                ' Each element gets its caption, type, maximum length and current value from
                ' Adresse, so reloading the page shows what was last saved.
                With .Data(UseElement + 0)
                    If mUseWidth <> 0 Then .UseWidth = mUseWidth
                    .TypeOfControl = assControlType.eEditField
                    .Typ = eEditfieldTypen.typALLES
                    .Caption = "Name &1"
                    .MaxLength = DBs.AdressLength
                    .Extensions = Ext
                    .TooltipText = "Klicken Sie den Button um die Adress-Datenbank zu öffnen, Nummernabruf mit F8"
                    .Hilfe = mHilfe
                    .UseWidth = -1
                    .Result = Adresse.Name1
                    ' RaiseEvents is set only on this element, the same index the focus and F8
                    ' handlers react to.
                    .RaiseEvents = True
                End With
                With .Data(UseElement + 1)
                    If mUseWidth <> 0 Then .UseWidth = mUseWidth
                    .TypeOfControl = assControlType.eEditField
                    .Typ = eEditfieldTypen.typALLES
                    .Caption = "Name &2"
                    .MaxLength = DBs.AdressLength
                    .Result = Adresse.Name2
                End With
                With .Data(UseElement + 2)
                    If mUseWidth <> 0 Then .UseWidth = mUseWidth
                    .TypeOfControl = assControlType.eEditField
                    .Typ = eEditfieldTypen.typALLES
                    .Caption = "&Straße"
                    .MaxLength = DBs.AdressLength
                    .Result = Adresse.Strasse
                End With
                With .Data(UseElement + 3)
                    If mUseWidth <> 0 Then .UseWidth = mUseWidth
                    .TypeOfControl = assControlType.eEditField
                    .Typ = eEditfieldTypen.typALLES
                    .Caption = "PLZ / &Ort"
                    .MaxLength = DBs.AdressLength
                    .Result = Adresse.PLZOrt
                End With

                If mMitAktenzeichen Then
                    ' The file reference element is limited to 30 characters and filled from
                    ' Adresse.Az.
                    With .Data(mFeldAZ)
                        If mUseWidth <> 0 Then .UseWidth = mUseWidth
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .Caption = "&Az"
                        .MaxLength = 30
                        .Result = Adresse.Az
                    End With
                End If

                If mMitBank Then
                    ' The three bank elements sit at consecutive indices, matching the three slots
                    ' reserved by MitBank and the initialize handler; IBAN is capped at 22
                    ' characters and BIC at 11.
                    With .Data(mFeldBank)
                        If mUseWidth <> 0 Then .UseWidth = mUseWidth
                        .TypeOfControl = assControlType.eEditField
                        .Decimals = 1
                        .Typ = eEditfieldTypen.typALLES
                        .Caption = "&IBAN"
                        .Extensions = "@0KI"
                        .ShowUpDown = False
                        .MaxLength = 22
                        .Result = Adresse.IBAN
                    End With
                    With .Data(mFeldBank + 1)
                        If mUseWidth <> 0 Then .UseWidth = mUseWidth
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .Caption = "&Bank"
                        .MaxLength = 27
                        .Extensions = "@1" & DBs.BankenVerzeichnis.DBName & ":2::0=2,1=5:2"
                        .Result = Adresse.Bank
                    End With
                    With .Data(mFeldBank + 2)
                        If mUseWidth <> 0 Then .UseWidth = mUseWidth
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .Decimals = 1
                        .Caption = "BI&C"
                        .ShowUpDown = False
                        .MaxLength = 11
                        .Extensions = "@0BIC@1" & DBs.BankenVerzeichnis.DBName & ":5::-1=2,0=5:1"
                        .Result = Adresse.BIC
                    End With
                End If

                If mMitTelefon Then
                    ' Phone and fax use the telephone edit type rather than free text and set no
                    ' maximum length.
                    With .Data(mFeldTelefon)
                        If mUseWidth <> 0 Then .UseWidth = mUseWidth
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typTELEFON
                        .Caption = "&Telefon"
                        .Result = Adresse.Telefon
                    End With
                End If

                If mMitFax Then
                    With .Data(mFeldFax)
                        If mUseWidth <> 0 Then .UseWidth = mUseWidth
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typTELEFON
                        .Caption = "Fa&x-Nr."
                        .Result = Adresse.Fax
                    End With
                End If

                If mMitEmail Then
                    With .Data(mFeldeMail)
                        If mUseWidth <> 0 Then .UseWidth = mUseWidth
                        .TypeOfControl = assControlType.eEditField
                        .Extensions = "@630"
                        .Typ = eEditfieldTypen.typALLES
                        ' The extension is built as a mode-dependent prefix in front of "@630",
                        ' and the caption follows the same mode; the value shown and saved is
                        ' Adresse.Email in both modes.
                        If mMitEGVP Then
                            .Extensions = "@0E" & .Extensions
                            .Caption = "SA&FE-ID"
                        Else
                            .Extensions = "@0M" & .Extensions
                            .Caption = "E-&Mail-Adresse"
                        End If
                        .Result = Adresse.Email
                    End With
                End If
            End With
        End If

    End Sub

    Private Sub Assi_AssLostFocus(ByVal Page As Integer, ByVal Index As Integer) Handles Assi.AssLostFocus

        With Assi
            Select Case Page
                Case UsePage
                    Select Case Index
                        Case UseElement
                            ' Reads the element's Text, whereas the F8 handler reads Result; a
                            ' numeric entry is taken as an address number and replaced by the
                            ' stored address when the element loses focus.
                            Dim Res As String = .Text(Index)

                            If IsNumeric(Res) Then
                                Dim Rec As clsWSRecord = DBs.Adressen.Records.Index(DBs.fAdrNummer).MoveTo(Res, Chr(0))
                                If Not Rec Is Nothing Then
                                    ' As with F8, only an exact number match fills anything.
                                    If Rec.Fields(DBs.fAdrNummer) = Res Then
                                        .Text(Index) = Rec.Fields(DBs.fAdrName1)
                                        .Text(Index + 1) = Rec.Fields(DBs.fAdrName2)
                                        .Text(Index + 2) = Rec.Fields(DBs.fAdrStrasse)
                                        .Text(Index + 3) = Rec.Fields(DBs.fAdrPLZOrt)
                                        ' A record with an IBAN fills the IBAN and BIC elements;
                                        ' otherwise its account number and bank code go into the
                                        ' same two elements, and the bank name goes to the middle
                                        ' element either way.
                                        If mMitBank Then
                                            If Len(Rec.Fields(DBs.fAdrIBAN)) > 0 Then
                                                .Text(mFeldBank) = Rec.Fields(DBs.fAdrIBAN)
                                                .Text(mFeldBank + 2) = Rec.Fields(DBs.fAdrBIC)
                                            Else
                                                .Text(mFeldBank) = Rec.Fields(DBs.fAdrKonto)
                                                .Text(mFeldBank + 2) = Rec.Fields(DBs.fAdrBLZ)
                                            End If
                                            .Text(mFeldBank + 1) = Rec.Fields(DBs.fAdrBank)
                                        End If
                                        If mMitTelefon Then
                                            .Text(mFeldTelefon) = Rec.Fields(DBs.fAdrTelefon)
                                        End If
                                        If mMitFax Then
                                            .Text(mFeldFax) = Rec.Fields(DBs.fAdrFax)
                                        End If
                                        ' The e-mail slot is filled whenever MitEmail is set;
                                        ' under MitEGVP it carries the SAFE-ID.
                                        If mMitEmail Then
                                            .Text(mFeldeMail) = Rec.Fields(DBs.fAdrEMail)
                                        End If

                                    End If
                                End If
                            End If
                        Case Else

                    End Select

                Case Else

            End Select
        End With

    End Sub

    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults

        If Page = UsePage Then
            With Assi
                ' Results are copied only when the wizard's next page number is greater than this
                ' page; otherwise Adresse keeps its previous values.
                If Page < .NextPageNr Then

                    Adresse.Name1 = .Data(UseElement + 0).Result
                    Adresse.Name2 = .Data(UseElement + 1).Result
                    Adresse.Strasse = .Data(UseElement + 2).Result
                    Adresse.PLZOrt = .Data(UseElement + 3).Result
                    ' Parts whose Mit* flag is off are not written, so Adresse keeps whatever it
                    ' already held for them.
                    If mMitAktenzeichen Then
                        Adresse.Az = .Data(mFeldAZ).Result
                    End If

                    If mMitBank Then
                        ' The three bank elements map in order to IBAN, bank name and BIC, the
                        ' same layout the load handler uses.
                        Adresse.IBAN = .Data(mFeldBank).Result
                        Adresse.Bank = .Data(mFeldBank + 1).Result
                        Adresse.BIC = .Data(mFeldBank + 2).Result
                    End If
                    If mMitFax Then
                        Adresse.Fax = .Data(mFeldFax).Result
                    End If
                    If mMitEmail Then
                        Adresse.Email = .Data(mFeldeMail).Result
                    End If
                    If mMitTelefon Then
                        Adresse.Telefon = .Data(mFeldTelefon).Result
                    End If
                End If
            End With
        End If

    End Sub

End Class
