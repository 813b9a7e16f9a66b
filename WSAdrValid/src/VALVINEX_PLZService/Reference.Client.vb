' Client-side WCF proxy for the IServicePLZ contract, whose operations validate addresses, return
' AGS data, manage GUser accounts and look up BLZ bank data. The message-contract classes describe
' wrapped SOAP bodies for operations with several inputs or outputs. ServicePLZClient sends every
' call over the channel that its ClientBase base opens. Each operation has a synchronous method
' and a Task-returning Async method that both forward to that channel. Operations with wrapper
' classes also get a convenience overload that fills a request object from its arguments, calls
' the request-object overload through the interface, and copies response members back into ByRef
' arguments before returning the result member.
Option Strict On
Option Explicit On


Namespace VALVINEX_PLZService
''' <summary>
''' Wrapped request body for reloadData: with IsWrapped set, usr and ErrMsg are written as child
''' elements of one reloadData element, and the wrapper name and namespace must match what the
''' service expects or it will not recognise the message.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="reloadData", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class reloadDataRequest
    
    ''' <summary>
    ''' Order 0 puts the user element first in the body, ahead of ErrMsg at Order 1.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public usr As Global.WSAdrValid.VALVINEX_PLZService.GUser
    
    ''' <summary>
    ''' Sent to the service as an input even though it names an error message; the reloadData
    ''' convenience overload copies the caller's current ByRef value into it.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
    Public ErrMsg As String
    
    ''' <summary>
    ''' Lets the convenience overload create an empty request and assign its members one by one.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal usr As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByVal ErrMsg As String)
        MyBase.New
        Me.usr = usr
        Me.ErrMsg = ErrMsg
    End Sub
End Class

''' <summary>
''' Wrapped response for reloadData; the convenience overload returns reloadDataResult and writes
''' ErrMsg back into the caller's argument.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="reloadDataResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class reloadDataResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public reloadDataResult As Boolean
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
    Public ErrMsg As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal reloadDataResult As Boolean, ByVal ErrMsg As String)
        MyBase.New
        Me.reloadDataResult = reloadDataResult
        Me.ErrMsg = ErrMsg
    End Sub
End Class

''' <summary>
''' Request for changeUser, carrying the acting user, the user record to change and the operation to
''' apply, serialized in that order.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="changeUser", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class changeUserRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
    Public modifiedUser As Global.WSAdrValid.VALVINEX_PLZService.GUser
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
    Public op As Global.WSAdrValid.VALVINEX_PLZService.WSUserOperation
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByVal modifiedUser As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByVal op As Global.WSAdrValid.VALVINEX_PLZService.WSUserOperation)
        MyBase.New
        Me.currentUser = currentUser
        Me.modifiedUser = modifiedUser
        Me.op = op
    End Sub
End Class

''' <summary>
''' Response for changeUser; modifiedUser comes back from the service and replaces the caller's
''' ByRef argument, so the caller ends up holding the service's copy rather than the object it sent.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="changeUserResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class changeUserResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public changeUserResult As Boolean
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
    Public modifiedUser As Global.WSAdrValid.VALVINEX_PLZService.GUser
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
    Public Msg As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal changeUserResult As Boolean, ByVal modifiedUser As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByVal Msg As String)
        MyBase.New
        Me.changeUserResult = changeUserResult
        Me.modifiedUser = modifiedUser
        Me.Msg = Msg
    End Sub
End Class

''' <summary>
''' Request for listUsers; MaxLevel is passed through unchanged, and any limit it sets is decided by
''' the service.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="listUsers", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class listUsersRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
    Public MaxLevel As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByVal MaxLevel As Integer)
        MyBase.New
        Me.currentUser = currentUser
        Me.MaxLevel = MaxLevel
    End Sub
End Class

''' <summary>
''' Response for listUsers; the Users array is handed to the caller as received, without copying or
''' filtering.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="listUsersResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class listUsersResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public listUsersResult As Boolean
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
    Public Users() As Global.WSAdrValid.VALVINEX_PLZService.GUser
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
    Public Msg As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal listUsersResult As Boolean, ByVal Users() As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByVal Msg As String)
        MyBase.New
        Me.listUsersResult = listUsersResult
        Me.Users = Users
        Me.Msg = Msg
    End Sub
End Class

''' <summary>
''' Request for BLZInit, whose only body member is the folder string passed by the caller.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="BLZInit", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class BLZInitRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public BLZFolder As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal BLZFolder As String)
        MyBase.New
        Me.BLZFolder = BLZFolder
    End Sub
End Class

''' <summary>
''' Response for BLZInit; BLZInitResult becomes the convenience overload's return value and ErrMsg
''' is written to its Out argument.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="BLZInitResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class BLZInitResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public BLZInitResult As Boolean
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
    Public ErrMsg As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal BLZInitResult As Boolean, ByVal ErrMsg As String)
        MyBase.New
        Me.BLZInitResult = BLZInitResult
        Me.ErrMsg = ErrMsg
    End Sub
End Class

''' <summary>
''' Request for BLZLookup, whose only body member is the BLZ string, sent unchanged.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="BLZLookup", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class BLZLookupRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public BLZ As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal BLZ As String)
        MyBase.New
        Me.BLZ = BLZ
    End Sub
End Class

''' <summary>
''' Response for BLZLookup with the success flag first, then two BBBLZBankdaten records in body
''' order 1 and 2.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="BLZLookupResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
Public Class BLZLookupResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
    Public BLZLookupResult As Boolean
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
    Public BankAdr As Global.WSAdrValid.VALVINEX_PLZService.BBBLZBankdaten
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
    Public NachfolgeBankAdr As Global.WSAdrValid.VALVINEX_PLZService.BBBLZBankdaten
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal BLZLookupResult As Boolean, ByVal BankAdr As Global.WSAdrValid.VALVINEX_PLZService.BBBLZBankdaten, ByVal NachfolgeBankAdr As Global.WSAdrValid.VALVINEX_PLZService.BBBLZBankdaten)
        MyBase.New
        Me.BLZLookupResult = BLZLookupResult
        Me.BankAdr = BankAdr
        Me.NachfolgeBankAdr = NachfolgeBankAdr
    End Sub
End Class

''' <summary>
''' Typed proxy over ClientBase, which owns the channel and its lifetime; every member below ends in
''' a MyBase.Channel call. ComVisible(False) keeps this class out of the assembly's COM surface, so
''' COM hosts reach the service only through other classes.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Runtime.InteropServices.ComVisibleAttribute(False)>  _
Public Class ServicePLZClient
    Inherits System.ServiceModel.ClientBase(Of Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ)
    Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ
    
    ''' <summary>
    ''' With no arguments ClientBase reads the endpoint for IServicePLZ from the application
    ''' configuration.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Selects a named endpoint element from configuration.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub
    
    ''' <summary>
    ''' Uses the named endpoint's configuration but sends to the given address string instead of the
    ''' configured one.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Builds the client from code alone, with no configuration lookup.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Direct channel call with no arguments; the returned string is passed back unchanged.
    ''' </summary>
    Public Function ping() As String Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.ping
        Return MyBase.Channel.ping()
    End Function
    
    Public Function pingAsync() As System.Threading.Tasks.Task(Of String) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.pingAsync
        Return MyBase.Channel.pingAsync()
    End Function
    
    ''' <summary>
    ''' Request-object form that the convenience overload below calls; EditorBrowsable Advanced
    ''' hides it from normal IntelliSense so callers see the argument form first.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ValidateAdress(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.ValidateAdressRequest) As Global.WSAdrValid.VALVINEX_PLZService.ValidateAdressResponse Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.ValidateAdress
        Return MyBase.Channel.ValidateAdress(request)
    End Function
    
    ''' <summary>
    ''' Convenience form: adr is both input and output, while result and adrChoiceFromList are
    ''' Out-only and their incoming values are ignored. If the channel call throws, none of the
    ''' ByRef arguments is assigned, so adr still holds the caller's original address.
    ''' </summary>
    Public Function ValidateAdress(ByVal user As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByRef adr As Global.WSAdrValid.VALVINEX_PLZService.WSPostanschrift, ByVal param As Global.WSAdrValid.VALVINEX_PLZService.WSCheckParam, <System.Runtime.InteropServices.OutAttribute()> ByRef result As Global.WSAdrValid.VALVINEX_PLZService.WSCheckResult, <System.Runtime.InteropServices.OutAttribute()> ByRef adrChoiceFromList() As Global.WSAdrValid.VALVINEX_PLZService.WSPostanschrift) As Boolean
        Dim inValue As Global.WSAdrValid.VALVINEX_PLZService.ValidateAdressRequest = New Global.WSAdrValid.VALVINEX_PLZService.ValidateAdressRequest()
        inValue.user = user
        inValue.adr = adr
        inValue.param = param
        ' Casting Me to the interface calls the Implements member, that is the request-object
        ' overload above, so both forms share one channel path.
        Dim retVal As Global.WSAdrValid.VALVINEX_PLZService.ValidateAdressResponse = CType(Me,Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ).ValidateAdress(inValue)
        ' Replaces the caller's reference with the address object the service returned, so later
        ' reads see the service's version.
        adr = retVal.adr
        result = retVal.result
        adrChoiceFromList = retVal.adrChoiceFromList
        Return retVal.ValidateAdressResult
    End Function
    
    ''' <summary>
    ''' Async form has no convenience overload; callers await the task and read adr, result and
    ''' adrChoiceFromList from the response themselves.
    ''' </summary>
    Public Function ValidateAdressAsync(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.ValidateAdressRequest) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.ValidateAdressResponse) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.ValidateAdressAsync
        Return MyBase.Channel.ValidateAdressAsync(request)
    End Function
    
    ''' <summary>
    ''' Passes the state string through and returns the AGSGemeinde array as received.
    ''' </summary>
    Public Function AGSList(ByVal bundesland As String) As Global.WSAdrValid.VALVINEX_PLZService.AGSGemeinde() Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.AGSList
        Return MyBase.Channel.AGSList(bundesland)
    End Function
    
    Public Function AGSListAsync(ByVal bundesland As String) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.AGSGemeinde()) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.AGSListAsync
        Return MyBase.Channel.AGSListAsync(bundesland)
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetAGSFromFullAdress(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromFullAdressRequest) As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromFullAdressResponse Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.GetAGSFromFullAdress
        Return MyBase.Channel.GetAGSFromFullAdress(request)
    End Function
    
    ''' <summary>
    ''' Same fill, call and copy pattern as ValidateAdress: usr and adr go out, the returned adr
    ''' replaces the caller's, Msg is Out-only, and the string result is returned.
    ''' </summary>
    Public Function GetAGSFromFullAdress(ByVal usr As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByRef adr As Global.WSAdrValid.VALVINEX_PLZService.WSPostanschrift, <System.Runtime.InteropServices.OutAttribute()> ByRef Msg As String) As String
        Dim inValue As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromFullAdressRequest = New Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromFullAdressRequest()
        inValue.usr = usr
        inValue.adr = adr
        Dim retVal As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromFullAdressResponse = CType(Me,Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ).GetAGSFromFullAdress(inValue)
        adr = retVal.adr
        Msg = retVal.Msg
        Return retVal.GetAGSFromFullAdressResult
    End Function
    
    Public Function GetAGSFromFullAdressAsync(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromFullAdressRequest) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromFullAdressResponse) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.GetAGSFromFullAdressAsync
        Return MyBase.Channel.GetAGSFromFullAdressAsync(request)
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetAGSFromAdress(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromAdressRequest) As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromAdressResponse Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.GetAGSFromAdress
        Return MyBase.Channel.GetAGSFromAdress(request)
    End Function
    
    ''' <summary>
    ''' Identical in shape to GetAGSFromFullAdress but uses its own request and response wrapper
    ''' types, so the service sees a different operation.
    ''' </summary>
    Public Function GetAGSFromAdress(ByVal usr As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByRef adr As Global.WSAdrValid.VALVINEX_PLZService.WSPostanschrift, <System.Runtime.InteropServices.OutAttribute()> ByRef Msg As String) As String
        Dim inValue As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromAdressRequest = New Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromAdressRequest()
        inValue.usr = usr
        inValue.adr = adr
        Dim retVal As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromAdressResponse = CType(Me,Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ).GetAGSFromAdress(inValue)
        adr = retVal.adr
        Msg = retVal.Msg
        Return retVal.GetAGSFromAdressResult
    End Function
    
    Public Function GetAGSFromAdressAsync(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromAdressRequest) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.GetAGSFromAdressResponse) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.GetAGSFromAdressAsync
        Return MyBase.Channel.GetAGSFromAdressAsync(request)
    End Function
    
    ''' <summary>
    ''' Both integers are sent unchanged and the service builds the text, so formatting follows the
    ''' service's rules.
    ''' </summary>
    Public Function problemBitsToString(ByVal problemBits As Integer, ByVal errorBits As Integer) As String Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.problemBitsToString
        Return MyBase.Channel.problemBitsToString(problemBits, errorBits)
    End Function
    
    Public Function problemBitsToStringAsync(ByVal problemBits As Integer, ByVal errorBits As Integer) As System.Threading.Tasks.Task(Of String) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.problemBitsToStringAsync
        Return MyBase.Channel.problemBitsToStringAsync(problemBits, errorBits)
    End Function
    
    ''' <summary>
    ''' Converts one WSEnmCheckResultProblem value to text on the service side, not locally.
    ''' </summary>
    Public Function problemEnumToString(ByVal problem As Global.WSAdrValid.VALVINEX_PLZService.WSEnmCheckResultProblem) As String Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.problemEnumToString
        Return MyBase.Channel.problemEnumToString(problem)
    End Function
    
    Public Function problemEnumToStringAsync(ByVal problem As Global.WSAdrValid.VALVINEX_PLZService.WSEnmCheckResultProblem) As System.Threading.Tasks.Task(Of String) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.problemEnumToStringAsync
        Return MyBase.Channel.problemEnumToStringAsync(problem)
    End Function
    
    ''' <summary>
    ''' Service-side text for a WSEnmCheckResultError value.
    ''' </summary>
    Public Function errorEnumToString(ByVal err As Global.WSAdrValid.VALVINEX_PLZService.WSEnmCheckResultError) As String Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.errorEnumToString
        Return MyBase.Channel.errorEnumToString(err)
    End Function
    
    Public Function errorEnumToStringAsync(ByVal err As Global.WSAdrValid.VALVINEX_PLZService.WSEnmCheckResultError) As System.Threading.Tasks.Task(Of String) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.errorEnumToStringAsync
        Return MyBase.Channel.errorEnumToStringAsync(err)
    End Function
    
    ''' <summary>
    ''' Service-side text for a WSEnmCorrectMode value.
    ''' </summary>
    Public Function correctmodeEnumToString(ByVal cm As Global.WSAdrValid.VALVINEX_PLZService.WSEnmCorrectMode) As String Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.correctmodeEnumToString
        Return MyBase.Channel.correctmodeEnumToString(cm)
    End Function
    
    Public Function correctmodeEnumToStringAsync(ByVal cm As Global.WSAdrValid.VALVINEX_PLZService.WSEnmCorrectMode) As System.Threading.Tasks.Task(Of String) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.correctmodeEnumToStringAsync
        Return MyBase.Channel.correctmodeEnumToStringAsync(cm)
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function reloadData(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.reloadDataRequest) As Global.WSAdrValid.VALVINEX_PLZService.reloadDataResponse Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.reloadData
        Return MyBase.Channel.reloadData(request)
    End Function
    
    ''' <summary>
    ''' Unlike the other convenience overloads, ErrMsg has no Out attribute: its incoming value is
    ''' sent in the request and then overwritten with the value the service returns.
    ''' </summary>
    Public Function reloadData(ByVal usr As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByRef ErrMsg As String) As Boolean
        Dim inValue As Global.WSAdrValid.VALVINEX_PLZService.reloadDataRequest = New Global.WSAdrValid.VALVINEX_PLZService.reloadDataRequest()
        inValue.usr = usr
        inValue.ErrMsg = ErrMsg
        Dim retVal As Global.WSAdrValid.VALVINEX_PLZService.reloadDataResponse = CType(Me,Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ).reloadData(inValue)
        ErrMsg = retVal.ErrMsg
        Return retVal.reloadDataResult
    End Function
    
    Public Function reloadDataAsync(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.reloadDataRequest) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.reloadDataResponse) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.reloadDataAsync
        Return MyBase.Channel.reloadDataAsync(request)
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function changeUser(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.changeUserRequest) As Global.WSAdrValid.VALVINEX_PLZService.changeUserResponse Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.changeUser
        Return MyBase.Channel.changeUser(request)
    End Function
    
    ''' <summary>
    ''' modifiedUser is sent as input and replaced by the service's returned user, while Msg is
    ''' Out-only; if the call throws, modifiedUser keeps the caller's object.
    ''' </summary>
    Public Function changeUser(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByRef modifiedUser As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByVal op As Global.WSAdrValid.VALVINEX_PLZService.WSUserOperation, <System.Runtime.InteropServices.OutAttribute()> ByRef Msg As String) As Boolean
        Dim inValue As Global.WSAdrValid.VALVINEX_PLZService.changeUserRequest = New Global.WSAdrValid.VALVINEX_PLZService.changeUserRequest()
        inValue.currentUser = currentUser
        inValue.modifiedUser = modifiedUser
        inValue.op = op
        Dim retVal As Global.WSAdrValid.VALVINEX_PLZService.changeUserResponse = CType(Me,Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ).changeUser(inValue)
        modifiedUser = retVal.modifiedUser
        Msg = retVal.Msg
        Return retVal.changeUserResult
    End Function
    
    Public Function changeUserAsync(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.changeUserRequest) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.changeUserResponse) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.changeUserAsync
        Return MyBase.Channel.changeUserAsync(request)
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function listUsers(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.listUsersRequest) As Global.WSAdrValid.VALVINEX_PLZService.listUsersResponse Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.listUsers
        Return MyBase.Channel.listUsers(request)
    End Function
    
    ''' <summary>
    ''' Users and Msg are Out-only and are assigned from the response only after the call succeeds.
    ''' </summary>
    Public Function listUsers(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser, ByVal MaxLevel As Integer, <System.Runtime.InteropServices.OutAttribute()> ByRef Users() As Global.WSAdrValid.VALVINEX_PLZService.GUser, <System.Runtime.InteropServices.OutAttribute()> ByRef Msg As String) As Boolean
        Dim inValue As Global.WSAdrValid.VALVINEX_PLZService.listUsersRequest = New Global.WSAdrValid.VALVINEX_PLZService.listUsersRequest()
        inValue.currentUser = currentUser
        inValue.MaxLevel = MaxLevel
        Dim retVal As Global.WSAdrValid.VALVINEX_PLZService.listUsersResponse = CType(Me,Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ).listUsers(inValue)
        Users = retVal.Users
        Msg = retVal.Msg
        Return retVal.listUsersResult
    End Function
    
    Public Function listUsersAsync(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.listUsersRequest) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.listUsersResponse) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.listUsersAsync
        Return MyBase.Channel.listUsersAsync(request)
    End Function
    
    ''' <summary>
    ''' Channel call returning the service's integer count for the given user.
    ''' </summary>
    Public Function UsageCounterSum(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser) As Integer Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.UsageCounterSum
        Return MyBase.Channel.UsageCounterSum(currentUser)
    End Function
    
    Public Function UsageCounterSumAsync(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser) As System.Threading.Tasks.Task(Of Integer) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.UsageCounterSumAsync
        Return MyBase.Channel.UsageCounterSumAsync(currentUser)
    End Function
    
    ''' <summary>
    ''' Same as UsageCounterSum but calls the separate UsageCounter operation.
    ''' </summary>
    Public Function UsageCounter(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser) As Integer Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.UsageCounter
        Return MyBase.Channel.UsageCounter(currentUser)
    End Function
    
    Public Function UsageCounterAsync(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser) As System.Threading.Tasks.Task(Of Integer) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.UsageCounterAsync
        Return MyBase.Channel.UsageCounterAsync(currentUser)
    End Function
    
    ''' <summary>
    ''' The service decides the permission; this method only forwards the user and returns the
    ''' Boolean.
    ''' </summary>
    Public Function MayAdminUser(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser) As Boolean Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.MayAdminUser
        Return MyBase.Channel.MayAdminUser(currentUser)
    End Function
    
    Public Function MayAdminUserAsync(ByVal currentUser As Global.WSAdrValid.VALVINEX_PLZService.GUser) As System.Threading.Tasks.Task(Of Boolean) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.MayAdminUserAsync
        Return MyBase.Channel.MayAdminUserAsync(currentUser)
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function BLZInit(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.BLZInitRequest) As Global.WSAdrValid.VALVINEX_PLZService.BLZInitResponse Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.BLZInit
        Return MyBase.Channel.BLZInit(request)
    End Function
    
    ''' <summary>
    ''' Sends only the folder string; ErrMsg is Out-only and receives the response message.
    ''' </summary>
    Public Function BLZInit(ByVal BLZFolder As String, <System.Runtime.InteropServices.OutAttribute()> ByRef ErrMsg As String) As Boolean
        Dim inValue As Global.WSAdrValid.VALVINEX_PLZService.BLZInitRequest = New Global.WSAdrValid.VALVINEX_PLZService.BLZInitRequest()
        inValue.BLZFolder = BLZFolder
        Dim retVal As Global.WSAdrValid.VALVINEX_PLZService.BLZInitResponse = CType(Me,Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ).BLZInit(inValue)
        ErrMsg = retVal.ErrMsg
        Return retVal.BLZInitResult
    End Function
    
    Public Function BLZInitAsync(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.BLZInitRequest) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.BLZInitResponse) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.BLZInitAsync
        Return MyBase.Channel.BLZInitAsync(request)
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function BLZLookup(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.BLZLookupRequest) As Global.WSAdrValid.VALVINEX_PLZService.BLZLookupResponse Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.BLZLookup
        Return MyBase.Channel.BLZLookup(request)
    End Function
    
    ''' <summary>
    ''' BankAdr and NachfolgeBankAdr are both Out-only and are taken from the response in that
    ''' order.
    ''' </summary>
    Public Function BLZLookup(ByVal BLZ As String, <System.Runtime.InteropServices.OutAttribute()> ByRef BankAdr As Global.WSAdrValid.VALVINEX_PLZService.BBBLZBankdaten, <System.Runtime.InteropServices.OutAttribute()> ByRef NachfolgeBankAdr As Global.WSAdrValid.VALVINEX_PLZService.BBBLZBankdaten) As Boolean
        Dim inValue As Global.WSAdrValid.VALVINEX_PLZService.BLZLookupRequest = New Global.WSAdrValid.VALVINEX_PLZService.BLZLookupRequest()
        inValue.BLZ = BLZ
        Dim retVal As Global.WSAdrValid.VALVINEX_PLZService.BLZLookupResponse = CType(Me,Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ).BLZLookup(inValue)
        BankAdr = retVal.BankAdr
        NachfolgeBankAdr = retVal.NachfolgeBankAdr
        Return retVal.BLZLookupResult
    End Function
    
    Public Function BLZLookupAsync(ByVal request As Global.WSAdrValid.VALVINEX_PLZService.BLZLookupRequest) As System.Threading.Tasks.Task(Of Global.WSAdrValid.VALVINEX_PLZService.BLZLookupResponse) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.BLZLookupAsync
        Return MyBase.Channel.BLZLookupAsync(request)
    End Function
    
    ''' <summary>
    ''' Parameterless channel call returning the service's string.
    ''' </summary>
    Public Function BLZDateiVersion() As String Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.BLZDateiVersion
        Return MyBase.Channel.BLZDateiVersion()
    End Function
    
    Public Function BLZDateiVersionAsync() As System.Threading.Tasks.Task(Of String) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.BLZDateiVersionAsync
        Return MyBase.Channel.BLZDateiVersionAsync()
    End Function
    
    ''' <summary>
    ''' Parameterless channel call returning the service's integer count.
    ''' </summary>
    Public Function BLZAnzahlBanken() As Integer Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.BLZAnzahlBanken
        Return MyBase.Channel.BLZAnzahlBanken()
    End Function
    
    Public Function BLZAnzahlBankenAsync() As System.Threading.Tasks.Task(Of Integer) Implements Global.WSAdrValid.VALVINEX_PLZService.IServicePLZ.BLZAnzahlBankenAsync
        Return MyBase.Channel.BLZAnzahlBankenAsync()
    End Function
End Class
End Namespace
