Namespace MS.WindowsAPICodePack.Dialogs
    ''' <summary>
    ''' Defines the base abstract class for the common item controls that are added to the
    ''' <see cref="CommonFileDialog.Controls"/> collection.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public MustInherit Class DialogControl

#Region "Static fields"

        ''' <summary>
        ''' Shared across all controls. IDs start at 11 and rise by one per instance, so the first
        ''' control gets 11 and the second 12.
        ''' </summary>
        Private Shared nextId As Integer = 11


#End Region

#Region "Private fields"

        Private m_HostingDialog As IDialogControlHost
        Private m_name As String
        Private m_ID As Integer


#End Region


#Region "Construction"


        ''' <summary>
        ''' Initializes a new instance of a <see cref="DialogControl"/>
        ''' </summary>
        Protected Sub New()
            Me.ID = nextId
            ' The check comes before the increment so the counter wraps back to 11 instead of
            ' overflowing at Integer.MaxValue.
            If nextId = Integer.MaxValue Then nextId = 11 Else nextId += 1

        End Sub

        ''' <summary>
        ''' Initializes a new instance of a <see cref="DialogControl"/> with the specified name.
        ''' </summary>
        ''' <param name="name__1">The name to be associated with this dialog control.</param>
        Protected Sub New(ByVal name__1 As String)
            Me.New()
            Me.Name = name__1
        End Sub


#End Region


#Region "Public Properties"

        ''' <summary>
        ''' Gets or sets the parent dialog hosting this control.
        ''' </summary>
        Public Property HostingDialog() As IDialogControlHost
            Get
                Return m_HostingDialog
            End Get
            Set(ByVal value As IDialogControlHost)
                m_HostingDialog = value
            End Set
        End Property


        ''' <summary>
        ''' Gets or sets a value that returns the name of the dialog control
        ''' </summary>
        ''' <exception cref="System.ArgumentException">An ArgumentException
        ''' is thrown when the Name property is set to null or an empty string.</exception>
        Public Property Name() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)

                ' A name can be given once: empty values are rejected, and renaming a named
                ' control throws.
                If String.IsNullOrEmpty(value) Then
                    Throw New ArgumentException(My.Resources.Resources.DialogControlNameCannotBeEmpty)
                End If

                If Not String.IsNullOrEmpty(m_name) Then
                    Throw New InvalidOperationException(My.Resources.Resources.DialogControlsCannotBeRenamed)
                End If

                m_name = value
            End Set
        End Property

        ''' <summary>
        ''' Hold an internal ID that is set for all native control ids.
        ''' The Id is required for Checkbox and ComboBox controls as event 
        ''' call back from native dialog ONLY sends ID but not Name and other 
        ''' properties.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal value As Integer)
                ' Overwriting the ID changes equality, because Equals compares IDs only.
                m_ID = value
            End Set
        End Property
#End Region

#Region "Protected Methods"


        ''' <summary>
        ''' Checks if changing a particular dialog control property is allowed
        ''' and throws exception if needed.
        ''' </summary>
        ''' <param name="propName">Property name being modified</param>
        Protected Sub CheckPropertyChangeAllowed(ByVal propName As String)
            ' Without a host, no check is made, so properties can change freely before the control
            ' is added to a collection.
            If HostingDialog IsNot Nothing Then
                HostingDialog.IsControlPropertyChangeAllowed(propName, Me)
            End If
        End Sub


        ''' <summary>
        ''' Called to apply a single control property change
        ''' </summary>
        ''' <param name="propName">Name of the property being updated</param>
        Protected Sub ApplyPropertyChange(ByVal propName As String)

            If HostingDialog IsNot Nothing Then
                HostingDialog.ApplyControlPropertyChange(propName, Me)
            End If
        End Sub
#End Region

#Region "Object overrides"

        ''' <summary>
        ''' Compares two DialogControl derived objects based on their Ids
        ''' </summary>
        ''' <param name="obj">The object to compare with for equality</param>
        ''' <returns>True if the objects being compared are equal</returns>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Equality is by ID alone; name and type are ignored. Collection Contains relies on
            ' this, so duplicates are detected by ID.
            Dim other As DialogControl = TryCast(obj, DialogControl)
            If other IsNot Nothing Then
                Return Me.ID = other.ID
            End If
            Return False
        End Function


        ''' <summary>
        '''  GetHashCode
        ''' </summary>
        ''' <returns>Hash code of the current object</returns>
        Public Overrides Function GetHashCode() As Integer
            ' An unnamed control hashes its ToString text instead of a name.
            If Name Is Nothing Then
                Return ToString().GetHashCode()
            End If
            Return Me.Name.GetHashCode()
        End Function


#End Region
    End Class
End Namespace
