Namespace MS.WindowsAPICodePack.Dialogs
    ''' <summary>
    ''' Indicates that the implementing class is a dialog that can host
    ''' customizable dialog controls (subclasses of DialogControl).
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Interface IDialogControlHost
        ''' <summary>
        ''' Returns if changes to the collection are allowed.
        ''' </summary>
        Function IsCollectionChangeAllowed() As Boolean

        ''' <summary>
        ''' Applies changes to the collection.
        ''' </summary>
        Sub ApplyCollectionChanged()

        ''' <summary>
        ''' Handle notifications of individual child pseudo-controls' properties changing.
        ''' Prefilter should throw if the property cannot be set in the dialog's current state.
        ''' </summary>
        Function IsControlPropertyChangeAllowed(ByVal propertyName As String, ByVal control As DialogControl) As Boolean

        ''' <summary>
        ''' Called when a control currently in the collection has a property changed.
        ''' </summary>
        Sub ApplyControlPropertyChange(ByVal propertyName As String, ByVal control As DialogControl)
    End Interface
End Namespace
