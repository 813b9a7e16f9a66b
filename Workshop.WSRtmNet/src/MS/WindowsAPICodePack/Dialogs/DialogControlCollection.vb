Imports System.Collections.ObjectModel

Namespace MS.WindowsAPICodePack.Dialogs
    ''' <summary>
    ''' Defines a collection of select common item controls to be displayed in a <see cref="CommonFileDialog"/>.
    ''' </summary>
    ''' <typeparam name="T">The items contained within this collection must derive from <see cref="DialogControl"/>.</typeparam>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public NotInheritable Class DialogControlCollection(Of T As DialogControl)
        Inherits Collection(Of T)
        ''' <summary>
        ''' Must not be Nothing: InsertItem and RemoveItem call it without a check.
        ''' </summary>
        Private ReadOnly hostingDialog As IDialogControlHost

        ''' <summary>
        ''' Initializes a new instance of a DialogControlCollection.
        ''' </summary>
        Friend Sub New(ByVal host As IDialogControlHost)
            hostingDialog = host
        End Sub

#Region "Protected Methods"

        ''' <summary>
        ''' All three checks run before anything changes, so a rejected control keeps its host and
        ''' the collection stays as it was. The host is notified only after the insert succeeds.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal control As T)
            If Me.Items.Contains(control) Then
                Throw New InvalidOperationException(WSRtmNet.My.Resources.Resources.DialogCollectionCannotHaveDuplicateNames)
            End If

            If control.HostingDialog IsNot Nothing Then
                Throw New InvalidOperationException(WSRtmNet.My.Resources.Resources.DialogCollectionControlAlreadyHosted)
            End If

            'Check if adding controls is allowed (not allowed if the dialog is alrady showing)
            If Not hostingDialog.IsCollectionChangeAllowed() Then
                Throw New InvalidOperationException(WSRtmNet.My.Resources.Resources.DialogCollectionModifyShowingDialog)
            End If

            control.HostingDialog = hostingDialog
            MyBase.InsertItem(index, control)

            'Apply the changes post insert
            hostingDialog.ApplyCollectionChanged()
        End Sub

        ''' <summary>
        ''' Clearing the host lets the removed control be added to another collection, since
        ''' InsertItem rejects hosted controls.
        ''' </summary>
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            'Check if removing controls is allowed (not allowed if the dialog is alrady showing)
            If Not hostingDialog.IsCollectionChangeAllowed() Then
                Throw New InvalidOperationException(WSRtmNet.My.Resources.Resources.DialogCollectionModifyShowingDialog)
            End If

            ' Before removing, set the hosting reference to null
            CType(Me.Items(index), DialogControl).HostingDialog = Nothing
            MyBase.RemoveItem(index)

            ' Apply the changes post remove
            hostingDialog.ApplyCollectionChanged()
        End Sub

#End Region

        ''' <summary>
        ''' Returns a DialogControl inside this collection as specified by its name.
        ''' </summary>
        ''' <exception cref="ArgumentException">if name is null or empty.</exception>
        ''' <param name="name">The name of the control to return.</param>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                If String.IsNullOrEmpty(name) Then
                    Throw New ArgumentException(WSRtmNet.My.Resources.Resources.DialogCollectionControlNameNull, "name")
                End If
                ' Returns the first control with that name, or Nothing when none matches.
                Return Me.Items.FirstOrDefault(Function(x) x.Name = name)
            End Get

        End Property

        ''' <summary>
        ''' Gets a control associated with a particular ID.
        ''' </summary>
        ''' <param name="id">ID</param>
        ''' <returns>A DialogControl or null if no control is associated with the id.</returns>
        Friend Function GetControlbyId(ByVal id As Integer) As DialogControl
            ' Returns Nothing when no control has this ID.
            Return TryCast(Me.Items.FirstOrDefault(Function(x) x.ID = id), DialogControl)
        End Function
    End Class
End Namespace
