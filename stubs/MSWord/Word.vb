' Stands in for Microsoft Word as the spell checker of WSRtmNet's wsSpelling and frmCorrections
' (Microsoft.Office.Interop.Word, a COM server of MS Office, Windows only). Only the members they
' call. The words are checked with Hunspell (package WeCantSpell.Hunspell) against the German
' dictionary de_DE.dic/.aff: from the program's folder, else from /usr/share/hunspell (Debian
' package hunspell-de-de). Like Word, the user's custom dictionary CUSTOM.DIC counts as well.

Imports System.IO
Imports WeCantSpell.Hunspell

Namespace Microsoft.Office.Interop.Word

    Public Enum WdAlertLevel
        wdAlertsAll = -1
        wdAlertsMessageBox = -2
        wdAlertsNone = 0
    End Enum

    Public Enum WdSpellingErrorType
        wdSpellingCorrect = 0
        wdSpellingNotInDictionary = 1
        wdSpellingCapitalization = 2
    End Enum

    ''' <summary>
    ''' The Word program. Creating it loads the dictionary; without one it throws, as creating Word
    ''' fails where Word is not installed.
    ''' </summary>
    Public Class Application
        Private ReadOnly Words As WordList

        Public Property DisplayAlerts As WdAlertLevel = WdAlertLevel.wdAlertsAll
        Public Property ScreenUpdating As Boolean = True
        Public ReadOnly Property Documents As New Documents
        Public ReadOnly Property CustomDictionaries As New Dictionaries

        Public Sub New()
            Dim Dic As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE.dic")
            If Not File.Exists(Dic) Then Dic = "/usr/share/hunspell/de_DE.dic"
            If Not File.Exists(Dic) Then Throw New FileNotFoundException("Kein Wörterbuch für die Rechtschreibprüfung gefunden.", Dic)
            Words = WordList.CreateFromFiles(Dic)
        End Sub

        Public ReadOnly Property ActiveDocument As Document
            Get
                Return Documents.Active
            End Get
        End Property

        Public Function CheckSpelling(ByVal Word As String) As Boolean
            Return Words.Check(Word) OrElse CustomDictionaries.ActiveCustomDictionary.Contains(Word)
        End Function

        Public Function GetSpellingSuggestions(ByVal Word As String) As SpellingSuggestions
            Dim Typ As WdSpellingErrorType = WdSpellingErrorType.wdSpellingCorrect
            If Not CheckSpelling(Word) Then
                ' A word that is right in other case is a capitalization error.
                Typ = If(Words.Check(Word.ToLower) OrElse Words.Check(StrConv(Word, VbStrConv.ProperCase)),
                         WdSpellingErrorType.wdSpellingCapitalization, WdSpellingErrorType.wdSpellingNotInDictionary)
            End If
            Return New SpellingSuggestions(If(Typ = WdSpellingErrorType.wdSpellingCorrect, New String() {}, Words.Suggest(Word)), Typ)
        End Function

        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing)
            Documents.Active = Nothing
        End Sub
    End Class

    Public Class Documents
        Friend Property Active As Document

        Public Function Add() As Document
            Active = New Document
            Return Active
        End Function
    End Class

    ''' <summary>
    ''' The scratch document of a check; it holds no text.
    ''' </summary>
    Public Class Document
        Public Property Saved As Boolean

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Dictionaries
        Public ReadOnly Property ActiveCustomDictionary As New Dictionary
    End Class

    ''' <summary>
    ''' The user's custom dictionary, where Word keeps it: one word a line.
    ''' </summary>
    Public Class Dictionary
        Public ReadOnly Property Path As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "UProof")
        Public ReadOnly Property Name As String = "CUSTOM.DIC"

        Friend Function Contains(ByVal Word As String) As Boolean
            Dim FullName As String = IO.Path.Combine(Path, Name)
            Return File.Exists(FullName) AndAlso Array.IndexOf(File.ReadAllLines(FullName), Word) >= 0
        End Function
    End Class

    Public Class SpellingSuggestions
        Private ReadOnly Items As New List(Of SpellingSuggestion)

        Public ReadOnly Property SpellingErrorType As WdSpellingErrorType

        Friend Sub New(ByVal Words As IEnumerable(Of String), ByVal ErrorType As WdSpellingErrorType)
            For Each W As String In Words
                Items.Add(New SpellingSuggestion(W))
            Next
            SpellingErrorType = ErrorType
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>
        ''' 1-based, as Word's collections are.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As SpellingSuggestion
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class SpellingSuggestion
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal Name As String)
            Me.Name = Name
        End Sub
    End Class
End Namespace
