Imports System.Windows.Forms
Imports Workshop.WSRtmNet

''' <summary>
''' 93121 "PDFKeyword erstellen" and 93122 "PDFKeyword auslesen": the runtime's modPDFHelper.AddPDFKeywords
''' and ReadPDFKeywords (as Plugins.AddPDFKeywordsVB6 / ReadPDFKeywordsVB6) for the caller that passes
''' Args "PDFFile" (and "KeyWord" to write). Reading hands the keywords back in Args("KeyWord").
''' </summary>
Public Class clsPDFKeyword
    Inherits WSClass

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim PDFFile As String = Nothing
        Dim OK As Boolean

        MyBase.Go(GoParams)
        If GoParams.Args IsNot Nothing AndAlso GoParams.Args.WSContainsKey("PDFFile") Then PDFFile = CStr(GoParams.Args("PDFFile"))
        If Len(PDFFile) > 0 AndAlso IO.File.Exists(PDFFile) Then
            If GoParams.ProgID.ID = 93121 Then
                If GoParams.Args.WSContainsKey("KeyWord") Then OK = modPDFHelper.AddPDFKeywords(PDFFile, CStr(GoParams.Args("KeyWord")))
            Else
                GoParams.Args("KeyWord") = modPDFHelper.ReadPDFKeywords(PDFFile)
                OK = True
            End If
        End If
        Return If(OK, DialogResult.OK, DialogResult.Cancel)
    End Function
End Class
