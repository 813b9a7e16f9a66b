Imports Workshop.WSRtmNet

''' <summary>
''' The elements of one wizard page (clsAssiSteps): the AssiData rows of the page, read by the query
''' of Workshop.GVDaten's clsAssiDatas, made into control definitions by AssiCreating.CreateAssData.
''' </summary>
Public Class clsAssiData

  Public ReadOnly Property AssData As List(Of AssDataExt)

  Public Sub New(SeiteID As Integer, ByRef MustValidate As Boolean)
    Dim RS As WSDatareader = WSAllgemeinCode.OpenWorkshopMDB(New GVDaten.clsAssiDatas(SeiteID).SQLStatement)
    If RS IsNot Nothing AndAlso RS.Count > 0 Then AssData = AssiCreating.CreateAssData(RS, MustValidate)
    If RS IsNot Nothing Then RS.Dispose()
  End Sub

End Class
