' Client-side contracts for a WCF address service: data contract classes that the
' DataContractSerializer writes and reads, and wrapped message contracts that frame three
' operations. Each request message wraps a GUser and an address object adr. ValidateAdress adds a
' WSCheckParam, and its response returns its own adr member with a Boolean, a WSCheckResult and an
' array of address choices. The two GetAGS responses return a result string, an adr member and
' Msg. Each data class stores one private backing field per member and keeps elements it does not
' declare in ExtensionData so they survive a round trip; most setters compare old and new value
' before storing and raising PropertyChanged.
Option Strict On
Option Explicit On


Namespace VALVINEX_PLZService
    
    ''' <summary>
    ''' Carries the caller's identity and authority with each request. The DataContract name and
    ''' namespace must match the service's contract exactly, or the service will not recognise the
    ''' type. Stepping in the debugger passes over these accessors.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GUser", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ"),  _
     System.SerializableAttribute()>  _
    Public Class GUser
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members the service sends that this class does not declare, so they are kept when
        ''' the object is sent back. NonSerialized makes binary serialization of the object skip
        ''' them.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept data that lacks this field. It has no
        ''' effect on the data contract.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BehoerdenBezeichnungField As String
        
        ''' <summary>
        ''' OptionalField acts on binary serialization, where the field name itself is the stored
        ''' name. Renaming this field means a binary stream written under the old name no longer
        ''' fills it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BehoerdenkennungField As String
        
        ''' <summary>
        ''' The data contract reads and writes EmailZustBehoerde through its property, not through
        ''' this field, so the element name follows the property even if the field is renamed.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailZustBehoerdeField As String
        
        ''' <summary>
        ''' Stays Nothing until the Info property is assigned, either by a caller or by the
        ''' deserializer when the element is present.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private InfoField As String
        
        ''' <summary>
        ''' Like the other backing fields, it is read and written only through its own property
        ''' within this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MitarbeiterkennungField As String
        
        ''' <summary>
        ''' Holds a plain String. No reference to another GUser instance is kept here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentUserField As String
        
        ''' <summary>
        ''' Not marked NonSerialized, so binary serialization of a GUser writes this value along
        ''' with the other data fields.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswortField As String
        
        ''' <summary>
        ''' A single String: whatever text arrives is kept whole, and this class does not split or
        ''' parse it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RollenField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ZugangskennungField As String
        
        ''' <summary>
        ''' Independent of RollenField. Setting one neither changes nor checks the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private aktuelleRolleField As String
        
        ''' <summary>
        ''' Integer with default 0, so a new GUser reports count 0 before any assignment.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private countField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private externalIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private levelField As Integer
        
        ''' <summary>
        ''' Hidden from property grids and designers. It still takes part in data contract
        ''' round-tripping.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns Nothing on an object built in code. After deserialization it holds
                ' whatever members the incoming element had that this class does not declare.
                Return Me.extensionDataField
            End Get
            Set
                ' Unlike the data member setters, this one makes no comparison and raises no
                ' PropertyChanged. Assigning Nothing discards the unknown members held, so they
                ' are not sent back.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Without IsRequired the element may be absent, and the property then stays Nothing. The
        ''' element name is the property name, so renaming a property here changes what is sent and
        ''' read.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BehoerdenBezeichnung() As String
            Get
                ' Returns the stored reference as is. The class applies no trimming and no
                ' default, so a missing element reads as Nothing.
                Return Me.BehoerdenBezeichnungField
            End Get
            Set
                ' Strings are compared by reference here and in every string setter below. Equal
                ' text held in a different string instance still raises the event. Assigning the
                ' same instance, or Nothing over Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.BehoerdenBezeichnungField, value) <> true) Then
                    ' The field is written before the event is raised, so a handler that reads
                    ' BehoerdenBezeichnung sees the new value.
                    Me.BehoerdenBezeichnungField = value
                    ' The string passed must equal the property name exactly. Listeners such as
                    ' data bindings match on it, and a misspelled name means they never refresh.
                    Me.RaisePropertyChanged("BehoerdenBezeichnung")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Behoerdenkennung() As String
            Get
                Return Me.BehoerdenkennungField
            End Get
            Set
                ' Example: assigning the text of one read of a text box, then the same text from a
                ' second read, gives two distinct instances. Both assignments raise
                ' PropertyChanged although the text is unchanged.
                If (Object.ReferenceEquals(Me.BehoerdenkennungField, value) <> true) Then
                    Me.BehoerdenkennungField = value
                    Me.RaisePropertyChanged("Behoerdenkennung")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EmailZustBehoerde() As String
            Get
                Return Me.EmailZustBehoerdeField
            End Get
            Set
                ' Replacing a string with Nothing, or Nothing with a string, differs by reference
                ' and so raises PropertyChanged for EmailZustBehoerde.
                If (Object.ReferenceEquals(Me.EmailZustBehoerdeField, value) <> true) Then
                    Me.EmailZustBehoerdeField = value
                    Me.RaisePropertyChanged("EmailZustBehoerde")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Info() As String
            Get
                Return Me.InfoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.InfoField, value) <> true) Then
                    Me.InfoField = value
                    ' Handlers run inside this setter. An exception thrown by a handler leaves
                    ' InfoField already updated and propagates to whoever assigned Info.
                    Me.RaisePropertyChanged("Info")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Mitarbeiterkennung() As String
            Get
                Return Me.MitarbeiterkennungField
            End Get
            Set
                ' An empty string and Nothing are different references, so switching between them
                ' counts as a change.
                If (Object.ReferenceEquals(Me.MitarbeiterkennungField, value) <> true) Then
                    Me.MitarbeiterkennungField = value
                    Me.RaisePropertyChanged("Mitarbeiterkennung")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ParentUser() As String
            Get
                Return Me.ParentUserField
            End Get
            Set
                ' The deserializer also assigns through this setter. On a freshly created object
                ' no handler is attached yet, so nothing is notified.
                If (Object.ReferenceEquals(Me.ParentUserField, value) <> true) Then
                    Me.ParentUserField = value
                    Me.RaisePropertyChanged("ParentUser")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Passwort is a data member like the others. It goes out in the body of every request that
        ''' carries this GUser.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Passwort() As String
            Get
                Return Me.PasswortField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PasswortField, value) <> true) Then
                    Me.PasswortField = value
                    ' The event arguments carry only the name Passwort. A handler that wants the
                    ' value reads it back from the property.
                    Me.RaisePropertyChanged("Passwort")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rollen() As String
            Get
                Return Me.RollenField
            End Get
            Set
                ' Setting Rollen leaves aktuelleRolle untouched. The two are compared and notified
                ' separately.
                If (Object.ReferenceEquals(Me.RollenField, value) <> true) Then
                    Me.RollenField = value
                    Me.RaisePropertyChanged("Rollen")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Zugangskennung() As String
            Get
                Return Me.ZugangskennungField
            End Get
            Set
                ' Reassigning the very string just read from Zugangskennung raises nothing, since
                ' it is the identical instance.
                If (Object.ReferenceEquals(Me.ZugangskennungField, value) <> true) Then
                    Me.ZugangskennungField = value
                    Me.RaisePropertyChanged("Zugangskennung")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property aktuelleRolle() As String
            Get
                Return Me.aktuelleRolleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.aktuelleRolleField, value) <> true) Then
                    Me.aktuelleRolleField = value
                    ' The event name keeps the lower-case first letter of the property, matching
                    ' the element name aktuelleRolle.
                    Me.RaisePropertyChanged("aktuelleRolle")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' If the element is missing, count stays 0, which cannot be told apart from an explicit 0.
        ''' The same holds for level.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property count() As Integer
            Get
                Return Me.countField
            End Get
            Set
                ' Value types are compared with Equals, so assigning the current number raises no
                ' event.
                If (Me.countField.Equals(value) <> true) Then
                    ' Example: count is 3. Assigning 3 does nothing, while assigning 4 stores 4
                    ' and raises PropertyChanged for count.
                    Me.countField = value
                    Me.RaisePropertyChanged("count")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property externalID() As String
            Get
                Return Me.externalIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.externalIDField, value) <> true) Then
                    Me.externalIDField = value
                    Me.RaisePropertyChanged("externalID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property level() As Integer
            Get
                Return Me.levelField
            End Get
            Set
                ' Example: on a new object levelField is 0, so assigning level = 0 raises no
                ' event, while level = 1 does.
                If (Me.levelField.Equals(value) <> true) Then
                    Me.levelField = value
                    Me.RaisePropertyChanged("level")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each instance holds its own subscriber list. A handler added here keeps its target
        ''' referenced for as long as this object lives or until the handler is removed.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached. Handlers run on the setter's thread
        ''' and finish before the setter returns.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Me is passed as sender, so one handler attached to several instances can tell them
            ' apart.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Options for an address check. Only VorgabeOrt and correctMode are sent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSCheckParam", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ"),  _
     System.SerializableAttribute()>  _
    Public Class WSCheckParam
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Unknown members of the parameter element land here. They are written back if this same
        ''' object is sent again.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A string the class does not check or normalise. Nothing is written as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VorgabeOrtField As String
        
        ''' <summary>
        ''' The wire value is unsigned. Mode converts it through Integer, which limits the usable
        ''' range to 0 through Int32.MaxValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private correctModeField As UInteger
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VorgabeOrt() As String
            Get
                Return Me.VorgabeOrtField
            End Get
            Set
                ' Reassigning the identical instance does not raise PropertyChanged for
                ' VorgabeOrt.
                If (Object.ReferenceEquals(Me.VorgabeOrtField, value) <> true) Then
                    Me.VorgabeOrtField = value
                    Me.RaisePropertyChanged("VorgabeOrt")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Mode has no DataMemberAttribute, so it is never sent. It is only a typed view over
        ''' correctModeField, and correctMode is the member that goes on the wire.
        ''' </summary>
        Public Property Mode() As WSEnmCorrectMode
            Get
                ' If correctModeField is above Int32.MaxValue, CInt throws OverflowException. A
                ' value that no WSEnmCorrectMode member names comes back as an unnamed enum value,
                ' not as an error.
                Return CType(CInt(Me.correctModeField),WSEnmCorrectMode)
            End Get
            Set
                ' A negative enum value passes CInt but makes the conversion to UInteger throw
                ' OverflowException. This setter writes the field directly, so it skips the
                ' equality check in correctMode and raises no PropertyChanged for either name.
                Me.correctModeField = CType(CInt(value),UInteger)
            End Set
        End Property
        
        ''' <summary>
        ''' correctMode and Mode share correctModeField. Example: setting correctMode to 2 raises
        ''' PropertyChanged for correctMode, and Mode then reads as the WSEnmCorrectMode value 2; no
        ''' event is raised under the name Mode.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property correctMode() As UInteger
            Get
                Return Me.correctModeField
            End Get
            Set
                ' UInteger Equals compares numbers. Writing back the current number, whether read
                ' here or taken from Mode and converted, raises nothing.
                If (Me.correctModeField.Equals(value) <> true) Then
                    Me.correctModeField = value
                    Me.RaisePropertyChanged("correctMode")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Outcome of an address check: counts, texts and a typed status. Integer members are 0 and
    ''' string members Nothing when the service leaves them out.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSCheckResult", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ"),  _
     System.SerializableAttribute()>  _
    Public Class WSCheckResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Members of the result element that this class does not declare are held here and are
        ''' lost if the result is rebuilt by hand.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' errors and problems are separate counters. The class computes neither from problemsTxt
        ''' or from any other member.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private errorsField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private problemsField As Integer
        
        ''' <summary>
        ''' Text stored as received. Nothing here keeps it consistent with the problems count.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private problemsTxtField As String
        
        ''' <summary>
        ''' Typed as WSEnmCheckResult, so a status the service sends that this enum does not define
        ''' makes deserialization of the response fail.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private statusCodeField As WSEnmCheckResult
        
        ''' <summary>
        ''' Held apart from statusCodeField. The class derives neither from the other, so the two
        ''' can disagree.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private statusCodeTxtField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property errors() As Integer
            Get
                Return Me.errorsField
            End Get
            Set
                ' Example: errors is 0 on a fresh result. Assigning 0 raises nothing, while
                ' assigning 2 stores 2 and notifies under errors.
                If (Me.errorsField.Equals(value) <> true) Then
                    Me.errorsField = value
                    Me.RaisePropertyChanged("errors")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property problems() As Integer
            Get
                Return Me.problemsField
            End Get
            Set
                If (Me.problemsField.Equals(value) <> true) Then
                    Me.problemsField = value
                    Me.RaisePropertyChanged("problems")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property problemsTxt() As String
            Get
                Return Me.problemsTxtField
            End Get
            Set
                If (Object.ReferenceEquals(Me.problemsTxtField, value) <> true) Then
                    Me.problemsTxtField = value
                    Me.RaisePropertyChanged("problemsTxt")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property statusCode() As WSEnmCheckResult
            Get
                Return Me.statusCodeField
            End Get
            Set
                ' Equals on the enum compares type and underlying value, so reassigning the
                ' current status raises no event. A new object starts at the value 0, whether or
                ' not a member has that value.
                If (Me.statusCodeField.Equals(value) <> true) Then
                    Me.statusCodeField = value
                    Me.RaisePropertyChanged("statusCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property statusCodeTxt() As String
            Get
                Return Me.statusCodeTxtField
            End Get
            Set
                If (Object.ReferenceEquals(Me.statusCodeTxtField, value) <> true) Then
                    Me.statusCodeTxtField = value
                    Me.RaisePropertyChanged("statusCodeTxt")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One municipality with its key, as the service returns it. Both members may be Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AGSGemeinde", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ"),  _
     System.SerializableAttribute()>  _
    Public Class AGSGemeinde
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Unknown members sent with a municipality entry are kept here so the entry can be
        ''' returned to the service unchanged.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Kept as a String, so any leading zeros the service sends survive.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AGSField As String
        
        ''' <summary>
        ''' Not tied to AGSField. A caller can set a name with no key, or the reverse.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GemeindenameField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AGS() As String
            Get
                Return Me.AGSField
            End Get
            Set
                ' AGS and Gemeindename notify separately. Assigning both raises two events, in the
                ' order the assignments are made.
                If (Object.ReferenceEquals(Me.AGSField, value) <> true) Then
                    Me.AGSField = value
                    Me.RaisePropertyChanged("AGS")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Gemeindename() As String
            Get
                Return Me.GemeindenameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GemeindenameField, value) <> true) Then
                    Me.GemeindenameField = value
                    Me.RaisePropertyChanged("Gemeindename")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Bank data as the service returns it. Every member is a string, so leading zeros in BLZ or
    ''' PLZ are kept as sent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="BBBLZBankdaten", [Namespace]:="http://schemas.datacontract.org/2004/07/GPLZ_DF"),  _
     System.SerializableAttribute()>  _
    Public Class BBBLZBankdaten
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The contract namespace on this class ends in GPLZ_DF, not WcfPLZ like the other data
        ''' classes. The serializer matches name and namespace together, so that namespace must stay
        ''' for bank data to be read.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BICField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BLZField As String
        
        ''' <summary>
        ''' Name27 and Name58 are independent strings. Nothing here limits their length or relates
        ''' one to the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Name27Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Name58Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OrtField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PLZField As String
        
        ''' <summary>
        ''' Stored as text. The class does not interpret it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PZMethodeField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BIC() As String
            Get
                Return Me.BICField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BICField, value) <> true) Then
                    Me.BICField = value
                    Me.RaisePropertyChanged("BIC")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BLZ() As String
            Get
                Return Me.BLZField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BLZField, value) <> true) Then
                    Me.BLZField = value
                    Me.RaisePropertyChanged("BLZ")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name27() As String
            Get
                Return Me.Name27Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Name27Field, value) <> true) Then
                    Me.Name27Field = value
                    Me.RaisePropertyChanged("Name27")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name58() As String
            Get
                Return Me.Name58Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Name58Field, value) <> true) Then
                    Me.Name58Field = value
                    Me.RaisePropertyChanged("Name58")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Ort() As String
            Get
                Return Me.OrtField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OrtField, value) <> true) Then
                    Me.OrtField = value
                    Me.RaisePropertyChanged("Ort")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PLZ() As String
            Get
                Return Me.PLZField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PLZField, value) <> true) Then
                    ' Ort and PLZ are set independently. A handler reacting to PLZ sees whatever
                    ' Ort holds at that moment, which may still be the earlier value.
                    Me.PLZField = value
                    Me.RaisePropertyChanged("PLZ")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PZMethode() As String
            Get
                Return Me.PZMethodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PZMethodeField, value) <> true) Then
                    Me.PZMethodeField = value
                    Me.RaisePropertyChanged("PZMethode")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ValidateAdress", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class ValidateAdressRequest
        
        ''' <summary>
        ''' Body members are written in ascending Order inside the wrapper element, under this
        ''' namespace and under the field's own name. Changing the Order, the namespace or the field
        ''' name changes what the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public user As GUser
        
        ''' <summary>
        ''' adr holds a reference to the caller's object. Changes made to it after construction and
        ''' before the call is sent still reach the wire.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public adr As WSPostanschrift
        
        ''' <summary>
        ''' param is written last in the wrapper. A Nothing param goes out as a nil element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public param As WSCheckParam
        
        ''' <summary>
        ''' The parameterless constructor lets the framework create an empty message before filling
        ''' its members.
        ''' </summary>
        Public Sub New()
            ' The fields stay Nothing until the framework or a caller sets them.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments are stored without checks. Nothing is accepted for any of them and is sent as
        ''' an absent or empty element.
        ''' </summary>
        Public Sub New(ByVal user As GUser, ByVal adr As WSPostanschrift, ByVal param As WSCheckParam)
            MyBase.New
            ' The GUser is shared, not copied. Editing its properties after construction changes
            ' what this request sends.
            Me.user = user
            Me.adr = adr
            Me.param = param
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ValidateAdressResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class ValidateAdressResponse
        
        ''' <summary>
        ''' The Boolean result and the result object are separate body members, and the response
        ''' carries both.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public ValidateAdressResult As Boolean
        
        ''' <summary>
        ''' The returned address is a separate object from the request's adr. The object that was
        ''' sent is not updated, so the returned address is read from this member.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public adr As WSPostanschrift
        
        ''' <summary>
        ''' result can be Nothing if the service omits it, so test it before reading its counters.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public result As WSCheckResult
        
        ''' <summary>
        ''' The array can be Nothing or empty, so check both before indexing.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
        Public adrChoiceFromList() As WSPostanschrift
        
        Public Sub New()
            ' ValidateAdressResult starts as False, so a reply that lacks that element reads as
            ' False.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The array reference is stored as given, not copied. Changes made to the array later are
        ''' visible through this response.
        ''' </summary>
        Public Sub New(ByVal ValidateAdressResult As Boolean, ByVal adr As WSPostanschrift, ByVal result As WSCheckResult, ByVal adrChoiceFromList() As WSPostanschrift)
            MyBase.New
            ' The Boolean and result are stored independently. This constructor does not check
            ' that they agree.
            Me.ValidateAdressResult = ValidateAdressResult
            Me.adr = adr
            Me.result = result
            Me.adrChoiceFromList = adrChoiceFromList
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetAGSFromFullAdress", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class GetAGSFromFullAdressRequest
        
        ''' <summary>
        ''' This element is named usr, while ValidateAdressRequest uses user. The field name is the
        ''' element name, so the two must stay as they are.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public usr As GUser
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public adr As WSPostanschrift
        
        Public Sub New()
            ' usr and adr stay Nothing until assigned.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments are stored without checks. A Nothing user is sent as is.
        ''' </summary>
        Public Sub New(ByVal usr As GUser, ByVal adr As WSPostanschrift)
            MyBase.New
            ' usr is stored by reference, like user in ValidateAdressRequest.
            Me.usr = usr
            Me.adr = adr
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetAGSFromFullAdressResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class GetAGSFromFullAdressResponse
        
        ''' <summary>
        ''' The result string and Msg may each be Nothing when the service leaves them out.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public GetAGSFromFullAdressResult As String
        
        ''' <summary>
        ''' Deserialization builds this adr as a new object from the reply. It is not the object the
        ''' request carried.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public adr As WSPostanschrift
        
        ''' <summary>
        ''' Msg follows adr in the body. This class does not interpret its text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public Msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAGSFromFullAdressResult As String, ByVal adr As WSPostanschrift, ByVal Msg As String)
            MyBase.New
            Me.GetAGSFromFullAdressResult = GetAGSFromFullAdressResult
            Me.adr = adr
            Me.Msg = Msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetAGSFromAdress", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class GetAGSFromAdressRequest
        
        ''' <summary>
        ''' The element names match GetAGSFromFullAdressRequest, usr then adr, but they sit under
        ''' the GetAGSFromAdress wrapper, so the two request types cannot be swapped.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public usr As GUser
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public adr As WSPostanschrift
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal usr As GUser, ByVal adr As WSPostanschrift)
            MyBase.New
            ' Both arguments are stored by reference, unchecked. Later edits to the GUser or the
            ' address change what is sent.
            Me.usr = usr
            Me.adr = adr
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetAGSFromAdressResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class GetAGSFromAdressResponse
        
        ''' <summary>
        ''' The response has the same shape as GetAGSFromFullAdressResponse, but the wrapper and
        ''' element names differ and are not interchangeable.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public GetAGSFromAdressResult As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public adr As WSPostanschrift
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public Msg As String
        
        Public Sub New()
            ' Body members stay Nothing until the framework fills them from the reply.
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAGSFromAdressResult As String, ByVal adr As WSPostanschrift, ByVal Msg As String)
            MyBase.New
            ' Stored as given. A Nothing result string is kept as Nothing, not replaced by an
            ' empty string.
            Me.GetAGSFromAdressResult = GetAGSFromAdressResult
            Me.adr = adr
            Me.Msg = Msg
        End Sub
    End Class
End Namespace
