Imports Workshop.WSRtmNet

Partial Public Class clsAnaylsiereSchuldner

    ''' <summary>
    ''' Reads debtor SchuldnerNr of the case and its record in the address database into the
    ''' properties. A person's name comes from the name parts of the address, else from the record,
    ''' else from Name1 as "Nachname, Vorname", tidied by NormiereNamen; an organisation keeps Name1
    ''' and Name2 as its name. Birth data, gender, contact and register data come from the record,
    ''' the list positions (legal form, register, state, salutation, address type) from the lists of
    ''' the XML version.
    ''' </summary>
    Private Sub AnalyseSchuldner(ByVal SchuldnerNr As Integer)
        Dim Sch As clsSchuldner
        Dim Pos As Integer

        If mAkte Is Nothing Then Exit Sub
        If SchuldnerNr < 1 OrElse SchuldnerNr > mAkte.AnzahlSchuldner Then Exit Sub
        Sch = mAkte.Schuldner(SchuldnerNr)
        If Sch Is Nothing Then Exit Sub
        mSchuldnerNr = SchuldnerNr
        mSchRec = Sch.AdressSatz

        mStrasse = Sch.Strasse
        mPLZOrt = Sch.PLZOrt
        mSchFax = Sch.Fax
        mScheMail = Sch.Email
        mTitel = If(Len(Sch.Titel) > 0, Sch.Titel, SatzFeld(DBs.fAdrTitel))
        Anrede = Sch.Anrede

        If mOrganisation Then
            mBezeichnungAktuell = Trim(Sch.Name1 & " " & Sch.Name2)
            mSitz = SatzFeld(DBs.fAdrSitz)
            mRegisternummer = SatzFeld(DBs.fAdrHandelsregisterNr)
            mIDRechtsform = FindRechtsformID(SatzFeld(DBs.fAdrRechtsform))
            mIDRegisterart_Mobiliar = FindRegisterartID(SatzFeld(DBs.fAdrRegisterArt))
        Else
            mNachname = Sch.Nachname
            mVorname = Sch.Vorname
            If Len(mNachname) = 0 Then
                mNachname = SatzFeld(DBs.fAdrNachname)
                mVorname = SatzFeld(DBs.fAdrVorname)
            End If
            If Len(mNachname) = 0 Then
                Pos = InStr(Sch.Name1, ",")
                If Pos > 0 Then
                    mNachname = Left(Sch.Name1, Pos - 1)
                    mVorname = Mid(Sch.Name1, Pos + 1)
                Else
                    mNachname = Sch.Name1
                End If
            End If
            mNachname = NormiereNamen(mNachname)
            mVorname = NormiereNamen(mVorname)
            mRufname = SatzFeld(DBs.fAdrRufname)
            mNamensVorsatz = SatzFeld(DBs.fAdrNamensVorsatz)
            mWeitererName = SatzFeld(DBs.fAdrWeitererName)
            mGeburtsname = NormiereNamen(SatzFeld(DBs.fAdrGeburtsname))
            mGeburtsDatum = If(Len(SatzFeld(DBs.fAdrGebDatum)) > 0, SatzFeld(DBs.fAdrGebDatum), Sch.Property("Geburtsdatum"))
            If Len(mGeburtsDatum) > 0 Then mGeburtsDatum = clsCommon.DateTo8(mGeburtsDatum)
            mGeburtsort = If(Len(SatzFeld(DBs.fAdrGeburtsOrt)) > 0, SatzFeld(DBs.fAdrGeburtsOrt), Sch.Property("GeburtsOrt"))
            mGeburtsstaat = SatzFeld(DBs.fAdrGeburtsStaat)
            mWLStaaten = VersionHelper.Staaten
            If Len(mGeburtsstaat) > 0 Then mIDGeburtsstaat = GibID(mGeburtsstaat, mWLStaaten) + 1
            ' The stored gender is its number or the text of the gender list.
            Dim Geschlecht As String = SatzFeld(DBs.fAdrGeschlecht)
            If IsNumeric(Geschlecht) Then
                mIDGeschlecht = CType(clsRtm.IntVal(Geschlecht), Enums.eGeschlecht)
            ElseIf Len(Geschlecht) > 0 AndAlso clsRtm.IsBound(mWLGeschlecht) Then
                mIDGeschlecht = CType(GibID(Geschlecht, mWLGeschlecht) + 1, Enums.eGeschlecht)
            End If
        End If
        mOrtsteil = SatzFeld(DBs.fAdrOrtsteil)
        If Len(Anrede) > 0 Then mIDAnrede = GibID(Anrede, mWLAnreden) + 1
        mIDAnschriftenTyp = VersionHelper.GibIDAktuelleAnschrift()
    End Sub

    ''' <summary>
    ''' Field Nr of the debtor's address record; Nothing without record or field.
    ''' </summary>
    Private Function SatzFeld(ByVal Nr As Integer) As String
        If mSchRec Is Nothing OrElse Nr <= 0 Then Return Nothing
        Return mSchRec.Fields(Nr)
    End Function
End Class
