' Keeps abbreviations in the two-row string array Inhalt, with row 0 holding the abbreviation and
' row 1 a second string for the same column. Through iSortHelper a sort routine orders the
' columns. Compare reads only row 0, Swap moves whole columns so both rows stay paired, and
' Suchbegriff has to be set before a search-mode Compare. The default Item property looks a key up
' through Table.
Option Strict Off
Option Explicit On
Imports Workshop.WSRtmNet
Partial Public Class clsKuerzeltabelle
    Inherits WSClass
    Implements iSortHelper

    ''' <summary>
    ''' Holds the value set through Suchbegriff; Compare reads it for a search.
    ''' </summary>
    Private mSuchbegriff As Object
    Private ReadOnly REGKUERZEL As String = WSRtmNet.clsCommon.PROG_ID & "\tblKuerzel"
    Private mPfad As String
    Private Inhalt(,) As String
    Private mHelpContextID As Integer
    Private WithEvents frmKuerzel As Object
    Private WithEvents DruckAuswahl As frmWSAssistent

    Private Enum eDruckerAuswahlButtons
        bEinfuegen
        bLoeschen
        bDrucken
        bVorschau
        bOK
        bAbbruch
    End Enum
    Private Enum eFormat
        Hoch = 1
        Breit = 2
    End Enum

    Private Sub DruckAuswahl_AssTerminate() Handles DruckAuswahl.AssTerminate

        DruckAuswahl = Nothing
    End Sub

    Public Overrides Sub Drucken(OwnerObject As System.Windows.Forms.IWin32Window,
                        Preview As Boolean, NoGUI As Boolean)

    End Sub

    Public WriteOnly Property Suchbegriff() As Object Implements iSortHelper.Suchbegriff
        Set(value As Object)
            mSuchbegriff = value
        End Set
    End Property
    ''' <summary>
    ''' Orders by abbreviation (row 0 of Inhalt) without regard to case; a search compares with
    ''' Suchbegriff.
    ''' </summary>
    Public Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As Declarations.eCompareMethod, ByRef Zusatz As Object) As Declarations.eCompareResults Implements iSortHelper.Compare
        Dim Gegen As String = If(PivotNeu = Declarations.eCompareMethod.Search, CStr(mSuchbegriff), Inhalt(0, Pivot))
        ' StrComp yields -1, 0 or 1, and that value is cast straight to eCompareResults; under
        ' CompareMethod.Text, "ab" against "AB" gives 0.
        Return CType(StrComp(Inhalt(0, Vergleich), Gegen, CompareMethod.Text), Declarations.eCompareResults)
    End Function
    ''' <summary>
    ''' Zusatz is ignored; both rows of the two columns are exchanged.
    ''' </summary>
    Public Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        Dim Merken As String
        Merken = Inhalt(0, v1)
        Inhalt(0, v1) = Inhalt(0, v2)
        Inhalt(0, v2) = Merken
        Merken = Inhalt(1, v1)
        Inhalt(1, v1) = Inhalt(1, v2)
        Inhalt(1, v2) = Merken
    End Sub
    Default Public Property Item(Kuerzel As String) As String
        Get
            ' Returns an empty string when Table reports False, and otherwise whatever Item holds
            ' after that call; the setter stores nothing.
            Item = Kuerzel
            If Not Table(Item, 0) Then Item = ""
        End Get
        Set(value As String)

        End Set
    End Property


End Class
