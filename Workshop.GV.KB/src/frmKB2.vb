Option Explicit On
Option Strict On

Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports System.Diagnostics
Imports Workshop.GVDaten
Imports Workshop.GV.wsGVControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmKB2
    Inherits WSFormUC
    Implements iRecordChecker

    Private Const DEFCAPTION As String = "Kassenbuch 2 Buchungen erfassen"
    ''' <summary>
    ''' This caption is derived from DEFCAPTION, so editing the default caption changes both
    ''' texts.
    ''' </summary>
    Private Const ADAKTIVCAPTION As String = DEFCAPTION & " [AUßENDIENST AKTIV!]"

    Private ReadOnly mVB6 As Boolean

#Region "Fields"

    Private NochAufZuteilen As Double
    Private EntnahmeAusKB1 As Double

    Private ReadOnly RestBetragInsKB1 As Double

    Private mRestAuslagen As Double

    Private RestKB1(,) As String

    'Gewählte Vorschusszeile == OP_Vorsch_Pointer Index
    'Zeilenlänge == OP_Vorsch_Pointer.GetUpperBound(0)
    Private OP_Vorsch_Pointer() As Integer

    'Anzahl OP Zeilen
    Private mAnzahlOP As Integer

    'Anzahl Kassenbuch1 Buchungen eines KOP/PKH Auftrag
    'incl. Ausz.
    Private mAnzahlKB1 As Integer

    'Index der MAX DEL Zeile

    'für KB1 Buchungen
    Private mGewaehlteKB1Nr As Integer

    Private mGeldAusKB1 As Boolean

    'DELOK oder KB1/OP
    Private mVorschussOderOPGewaehlt As Boolean

    Private mZuBuchendeLastschriften() As Integer

    'UP / AR / 8er
    'für AR oder 8er:
    'Position der Rechnungsnummer im Datensatz UP
    'sonst wird um Zwischenaufteilung erweitert

    Private mDatensatz() As String
    Private mFeldLa() As String

    Private mDRNr As String

    Private AnzahlAufteilungen As Integer

    '8 sprache im gv
    Private mRegister As eSperren

#End Region

#Region "Konstanten"
#Region "NUR STRINGS!"

#End Region

    Private mVorbehalteneKostenVorhanden As Boolean

    Private DasErsteMal As Boolean

#End Region

    Private mPopupErlaubt As Boolean

    Private mAutoRechnen As Boolean
    Private mAutoAuslagen As Boolean

    Private mAufteil As Boolean
    Private mBuchungVorhanden As Boolean

    'Es gibt zum Typ 8 keine Vorlage!!!
    Private Fehler_8_AusfuellAnleitung As Boolean
    Private FehlerKB2Druk As Boolean
    Private ReadOnly FehlerNaechsteKBNr As Boolean
    Private FirstStart As Boolean

    'darf nur bei NEUEN Buchungen abgefragt werden! Sonst
    Private mStorno As Boolean
    ''' <summary>
    ''' Flag field used to suppress change-event handling while values are set from code.
    ''' </summary>
    Private NoChangeEvent As Boolean

    'Änderung II/2003
    Private SofortAussteigen As Boolean

    'Verändert im März 2003
    Private ToRTZ As Boolean

    Private mInAkteBuchen As Boolean
    Private mLetztesBuchungsdatum As String
    Private mNeueLastschriften As Boolean

    Private mSperrMaske As String
    Private LastControl As System.Windows.Forms.Control
    Private mAkte As DRAkte
    Private mBuchungen As List(Of KB2Buchung)

    Private mInfoSet As clsWSRecordSet
    Private mInfoSet2 As clsWSRecordSet

    Private VHelper As clsValidationHelper
    Private KalenderHelper As clsKalenderHelper
    Private mlblLetzteBuchung() As Windows.Forms.Label
    Private mlblSummen() As Windows.Forms.Label
    ''' <summary>
    ''' The array reference is fixed after construction, but its elements can still be replaced.
    ''' </summary>
    Private ReadOnly mSperrButtons As Windows.Forms.Button()
    Private ReadOnly mKalenderHelper As clsKalenderHelper

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form releases its own resources even if
        ' disposing the component container throws.
        Try
            ' Managed components are released only on an explicit Dispose call. When disposing
            ' is False, the call comes from the finalizer, where other managed objects must
            ' not be touched. The container is Nothing if the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
