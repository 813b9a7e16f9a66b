Imports System.Windows.Forms
Imports Workshop.WSRtmNet

''' <summary>
''' 93121 "PDFKeyword erstellen" and 93122 "PDFKeyword auslesen": the runtime's modPDFHelper.AddPDFKeywords
''' and ReadPDFKeywords (as Plugins.AddPDFKeywordsVB6 / ReadPDFKeywordsVB6) for the caller that passes
''' Args "PDFFile" (and "KeyWord" to write). Reading hands the keywords back in Args("KeyWord").
''' From the menu nothing is passed: the user chooses the PDF, types the keyword to write and sees the
''' keywords read.
''' </summary>
Public Class clsPDFKeyword
    Inherits WSClass

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim PDFFile As String = Nothing
        Dim Dateien() As String = Nothing
        Dim Uebergeben As Boolean
        Dim KeyWord As String
        Dim OK As Boolean

        MyBase.Go(GoParams)
        Uebergeben = GoParams.Args IsNot Nothing AndAlso GoParams.Args.WSContainsKey("PDFFile")
        If Uebergeben Then
            PDFFile = CStr(GoParams.Args("PDFFile"))
        ElseIf clsStandarddialoge.ShowOpen(Dateien, "PDF-Datei auswählen", Nothing, "PDF-Dateien (*.pdf)|*.pdf") > 0 Then
            PDFFile = Dateien(0)
        End If
        If Len(PDFFile) > 0 AndAlso IO.File.Exists(PDFFile) Then
            If GoParams.ProgID.ID = 93121 Then
                If Uebergeben Then
                    If GoParams.Args.WSContainsKey("KeyWord") Then OK = modPDFHelper.AddPDFKeywords(PDFFile, CStr(GoParams.Args("KeyWord")))
                Else
                    KeyWord = clsRtm.WSInputBox(Declarations.eEditfieldTypen.typALLES, "Stichwort", "Stichwort für die Datei """ & clsRtm.FileName(PDFFile) & """")
                    If Len(KeyWord) > 0 Then OK = modPDFHelper.AddPDFKeywords(PDFFile, KeyWord)
                End If
            ElseIf Uebergeben Then
                GoParams.Args("KeyWord") = modPDFHelper.ReadPDFKeywords(PDFFile)
                OK = True
            Else
                clsRtm.WSMsgBox("Stichwörter der Datei """ & clsRtm.FileName(PDFFile) & """:" & vbCrLf & modPDFHelper.ReadPDFKeywords(PDFFile), "PDFKeyword auslesen")
                OK = True
            End If
        End If
        Return If(OK, DialogResult.OK, DialogResult.Cancel)
    End Function
End Class
