Imports Workshop.WSRtmNet

''' <summary>
''' Shows a wizard defined in the tables (clsAssiDefinition) modally in Workshop.WSRtmNet's frmWSAssistent. The
''' module AssiCreating builds its pages through its Assi handlers; the answers stay in the
''' definition's elements. Okay tells whether the wizard was finished, GetResult hands the
''' definition back.
''' </summary>
Public Class AutoSubs

  ''' <summary>A control of the wizard was clicked; ThisAssi is the definition shown.</summary>
  Public Event AssControlClick(Page As Integer, Index As Integer, ThisAssi As clsAssiDefinition)

  Private WithEvents mAssi As frmWSAssistent
  Private mThisAssi As clsAssiDefinition
  Private mOkay As Boolean

  Public ReadOnly Property Okay As Boolean
    Get
      Return mOkay
    End Get
  End Property

  Public ReadOnly Property GetResult As clsAssiDefinition
    Get
      Return mThisAssi
    End Get
  End Property

  ''' <summary>
  ''' FormName is the form whose texts (user DB table Texte) the input fields offer as suggestions.
  ''' </summary>
  Public Sub ShowAutoAssi(GoParams As GoParams, ThisAssi As clsAssiDefinition, FormName As String)
    ' A wizard opened from inside another one takes AssiCreating's form over while it is open.
    Dim AltAssi As frmWSAssistent = AssiCreating.Assi
    Dim AltDef As clsAssiDefinition = AssiCreating.mThisAssi

    mOkay = False
    mThisAssi = ThisAssi
    If ThisAssi Is Nothing OrElse ThisAssi.AnzahlSchritte = 0 Then Exit Sub

    For Each Stp As clsAssiSteps In ThisAssi.AssiSteps
      If Stp.AssiData IsNot Nothing Then
        For Each D As AssDataExt In Stp.AssiData
          D.AutoCompleteData = AssiCreating.GetAutoCompleteData(D, FormName)
        Next
      End If
    Next

    mAssi = New frmWSAssistent
    mAssi.FormCaption = ThisAssi.FrmCaption
    mAssi.RegistryName = ThisAssi.RegistryName
    If ThisAssi.MinimumSize.Width > 0 Then mAssi.MinimumSize = ThisAssi.MinimumSize
    AssiCreating.Assi = mAssi
    AssiCreating.mThisAssi = ThisAssi
    Try
      mAssi.Go(New GoParams(New ProgItem(1), Nothing, Declarations.MDITypes.Modal, GoParams?.Owner, If(GoParams Is Nothing, wsIcons.eIcons.NOICON, GoParams.Icon)))
    Finally
      AssiCreating.Assi = AltAssi
      AssiCreating.mThisAssi = AltDef
      mAssi = Nothing
    End Try
  End Sub

  Private Sub mAssi_AssReady() Handles mAssi.AssReady
    mOkay = True
  End Sub

  Private Sub mAssi_AssControlClick(Page As Integer, Index As Integer) Handles mAssi.AssControlClick
    RaiseEvent AssControlClick(Page, Index, mThisAssi)
  End Sub

End Class
