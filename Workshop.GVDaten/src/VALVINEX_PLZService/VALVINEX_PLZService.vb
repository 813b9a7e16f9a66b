' Defines the client-side contract of a remote postcode and address service: address validation,
' AGS lookup by state or by address, BLZ lookup, user administration and usage counters. Every
' operation appears twice, once blocking and once as an Async form returning a Task. Both forms
' carry the same Action and ReplyAction, so they reach one service operation and a caller may pick
' either. Results come back as the enums below: the three marked with FlagsAttribute are bit masks
' that a response may combine, while WSEnmCheckResult and WSUserOperation hold one value at a
' time. Option Strict Off permits late binding and implicit narrowing conversions in this file.
Option Strict Off
Option Explicit On


Namespace VALVINEX_PLZService
	
	''' <summary>
	''' ConfigurationName ties this contract to the endpoint configuration entry with that exact
	''' string. Renaming the interface or its namespace leaves the endpoint match intact, but
	''' changing the string breaks it.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
	 System.ServiceModel.ServiceContractAttribute(ConfigurationName:="VALVINEX_PLZService.IServicePLZ")>  _
	Public Interface IServicePLZ
		
		''' <summary>
		''' Takes no input and returns the service's string reply, so a call exercises only the
		''' connection and the endpoint itself.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/ping", ReplyAction:="http://tempuri.org/IServicePLZ/pingResponse")>  _
		Function ping() As String
		
		''' <summary>
		''' Uses the same Action as ping, so the service sees one operation; only the client-side
		''' waiting differs, and the Task completes when the reply arrives.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/ping", ReplyAction:="http://tempuri.org/IServicePLZ/pingResponse")>  _
		Function pingAsync() As System.Threading.Tasks.Task(Of String)
		
		'CODEGEN: Generating message contract since the wrapper name (ValidateAdressResponse) of message ValidateAdressResponse does not match the default value (ValidateAdress)
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/ValidateAdress", ReplyAction:="http://tempuri.org/IServicePLZ/ValidateAdressResponse")>  _
		Function ValidateAdress(ByVal request As VALVINEX_PLZService.ValidateAdressRequest) As VALVINEX_PLZService.ValidateAdressResponse
		
		''' <summary>
		''' Takes the same request object as ValidateAdress, so one request can be built and then
		''' sent by either path.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/ValidateAdress", ReplyAction:="http://tempuri.org/IServicePLZ/ValidateAdressResponse")>  _
		Function ValidateAdressAsync(ByVal request As VALVINEX_PLZService.ValidateAdressRequest) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.ValidateAdressResponse)
		
		''' <summary>
		''' Takes the state as a plain string and returns an array of AGSGemeinde; the client does
		''' no check of its own, so an empty string goes to the service unchanged.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/AGSList", ReplyAction:="http://tempuri.org/IServicePLZ/AGSListResponse")>  _
		Function AGSList(ByVal bundesland As String) As VALVINEX_PLZService.AGSGemeinde()
		
		''' <summary>
		''' Same operation as AGSList; the Task's result is the array itself.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/AGSList", ReplyAction:="http://tempuri.org/IServicePLZ/AGSListResponse")>  _
		Function AGSListAsync(ByVal bundesland As String) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.AGSGemeinde())
		
		'CODEGEN: Generating message contract since the wrapper name (GetAGSFromFullAdressResponse) of message GetAGSFromFullAdressResponse does not match the default value (GetAGSFromFullAdress)
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/GetAGSFromFullAdress", ReplyAction:="http://tempuri.org/IServicePLZ/GetAGSFromFullAdressResponse")>  _
		Function GetAGSFromFullAdress(ByVal request As VALVINEX_PLZService.GetAGSFromFullAdressRequest) As VALVINEX_PLZService.GetAGSFromFullAdressResponse
		
		''' <summary>
		''' Async twin of GetAGSFromFullAdress, sharing its Action and its request type.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/GetAGSFromFullAdress", ReplyAction:="http://tempuri.org/IServicePLZ/GetAGSFromFullAdressResponse")>  _
		Function GetAGSFromFullAdressAsync(ByVal request As VALVINEX_PLZService.GetAGSFromFullAdressRequest) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.GetAGSFromFullAdressResponse)
		
		'CODEGEN: Generating message contract since the wrapper name (GetAGSFromAdressResponse) of message GetAGSFromAdressResponse does not match the default value (GetAGSFromAdress)
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/GetAGSFromAdress", ReplyAction:="http://tempuri.org/IServicePLZ/GetAGSFromAdressResponse")>  _
		Function GetAGSFromAdress(ByVal request As VALVINEX_PLZService.GetAGSFromAdressRequest) As VALVINEX_PLZService.GetAGSFromAdressResponse
		
		''' <summary>
		''' Its request type is distinct from the full-address variant's, so the two calls cannot
		''' swap request objects.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/GetAGSFromAdress", ReplyAction:="http://tempuri.org/IServicePLZ/GetAGSFromAdressResponse")>  _
		Function GetAGSFromAdressAsync(ByVal request As VALVINEX_PLZService.GetAGSFromAdressRequest) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.GetAGSFromAdressResponse)
		
		''' <summary>
		''' Takes the problem and error masks as plain Integer rather than as their enums, so
		''' callers convert with CInt. For example, Ort_Leer (1) Or PLZ_Leer (256) is passed as 257,
		''' and ungeprueft still fits because it equals Integer.MinValue.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/problemBitsToString", ReplyAction:="http://tempuri.org/IServicePLZ/problemBitsToStringResponse")>  _
		Function problemBitsToString(ByVal problemBits As Integer, ByVal errorBits As Integer) As String
		
		''' <summary>
		''' Same service operation as problemBitsToString, with identical integer arguments.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/problemBitsToString", ReplyAction:="http://tempuri.org/IServicePLZ/problemBitsToStringResponse")>  _
		Function problemBitsToStringAsync(ByVal problemBits As Integer, ByVal errorBits As Integer) As System.Threading.Tasks.Task(Of String)
		
		''' <summary>
		''' Takes one WSEnmCheckResultProblem, but because the enum is a flag set the value may
		''' carry several bits; the data contract serializer writes such a value as a list of member
		''' names.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/problemEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/problemEnumToStringResponse")>  _
		Function problemEnumToString(ByVal problem As VALVINEX_PLZService.WSEnmCheckResultProblem) As String
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/problemEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/problemEnumToStringResponse")>  _
		Function problemEnumToStringAsync(ByVal problem As VALVINEX_PLZService.WSEnmCheckResultProblem) As System.Threading.Tasks.Task(Of String)
		
		''' <summary>
		''' Values travel by member name, so an error value containing a bit that matches no member
		''' cannot be serialized.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/errorEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/errorEnumToStringResponse")>  _
		Function errorEnumToString(ByVal err As VALVINEX_PLZService.WSEnmCheckResultError) As String
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/errorEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/errorEnumToStringResponse")>  _
		Function errorEnumToStringAsync(ByVal err As VALVINEX_PLZService.WSEnmCheckResultError) As System.Threading.Tasks.Task(Of String)
		
		''' <summary>
		''' The argument may combine several correction bits or be Correct_ALL.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/correctmodeEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/correctmodeEnumToStringResponse")>  _
		Function correctmodeEnumToString(ByVal cm As VALVINEX_PLZService.WSEnmCorrectMode) As String
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/correctmodeEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/correctmodeEnumToStringResponse")>  _
		Function correctmodeEnumToStringAsync(ByVal cm As VALVINEX_PLZService.WSEnmCorrectMode) As System.Threading.Tasks.Task(Of String)
		
		'CODEGEN: Generating message contract since the wrapper name (reloadDataResponse) of message reloadDataResponse does not match the default value (reloadData)
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/reloadData", ReplyAction:="http://tempuri.org/IServicePLZ/reloadDataResponse")>  _
		Function reloadData(ByVal request As VALVINEX_PLZService.reloadDataRequest) As VALVINEX_PLZService.reloadDataResponse
		
		''' <summary>
		''' reloadData, changeUser and listUsers use request and response objects, so their Async
		''' forms yield the response object rather than a bare value.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/reloadData", ReplyAction:="http://tempuri.org/IServicePLZ/reloadDataResponse")>  _
		Function reloadDataAsync(ByVal request As VALVINEX_PLZService.reloadDataRequest) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.reloadDataResponse)
		
		'CODEGEN: Generating message contract since the wrapper name (changeUserResponse) of message changeUserResponse does not match the default value (changeUser)
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/changeUser", ReplyAction:="http://tempuri.org/IServicePLZ/changeUserResponse")>  _
		Function changeUser(ByVal request As VALVINEX_PLZService.changeUserRequest) As VALVINEX_PLZService.changeUserResponse
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/changeUser", ReplyAction:="http://tempuri.org/IServicePLZ/changeUserResponse")>  _
		Function changeUserAsync(ByVal request As VALVINEX_PLZService.changeUserRequest) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.changeUserResponse)
		
		'CODEGEN: Generating message contract since the wrapper name (listUsersResponse) of message listUsersResponse does not match the default value (listUsers)
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/listUsers", ReplyAction:="http://tempuri.org/IServicePLZ/listUsersResponse")>  _
		Function listUsers(ByVal request As VALVINEX_PLZService.listUsersRequest) As VALVINEX_PLZService.listUsersResponse
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/listUsers", ReplyAction:="http://tempuri.org/IServicePLZ/listUsersResponse")>  _
		Function listUsersAsync(ByVal request As VALVINEX_PLZService.listUsersRequest) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.listUsersResponse)
		
		''' <summary>
		''' UsageCounterSum and UsageCounter take the same GUser and both return Integer; they
		''' differ only in the operation the service dispatches on.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/UsageCounterSum", ReplyAction:="http://tempuri.org/IServicePLZ/UsageCounterSumResponse")>  _
		Function UsageCounterSum(ByVal currentUser As VALVINEX_PLZService.GUser) As Integer
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/UsageCounterSum", ReplyAction:="http://tempuri.org/IServicePLZ/UsageCounterSumResponse")>  _
		Function UsageCounterSumAsync(ByVal currentUser As VALVINEX_PLZService.GUser) As System.Threading.Tasks.Task(Of Integer)
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/UsageCounter", ReplyAction:="http://tempuri.org/IServicePLZ/UsageCounterResponse")>  _
		Function UsageCounter(ByVal currentUser As VALVINEX_PLZService.GUser) As Integer
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/UsageCounter", ReplyAction:="http://tempuri.org/IServicePLZ/UsageCounterResponse")>  _
		Function UsageCounterAsync(ByVal currentUser As VALVINEX_PLZService.GUser) As System.Threading.Tasks.Task(Of Integer)
		
		''' <summary>
		''' The client sends the GUser as it is, so the Boolean comes entirely from the service's
		''' reply.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/MayAdminUser", ReplyAction:="http://tempuri.org/IServicePLZ/MayAdminUserResponse")>  _
		Function MayAdminUser(ByVal currentUser As VALVINEX_PLZService.GUser) As Boolean
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/MayAdminUser", ReplyAction:="http://tempuri.org/IServicePLZ/MayAdminUserResponse")>  _
		Function MayAdminUserAsync(ByVal currentUser As VALVINEX_PLZService.GUser) As System.Threading.Tasks.Task(Of Boolean)
		
		'CODEGEN: Generating message contract since the wrapper name (BLZInitResponse) of message BLZInitResponse does not match the default value (BLZInit)
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZInit", ReplyAction:="http://tempuri.org/IServicePLZ/BLZInitResponse")>  _
		Function BLZInit(ByVal request As VALVINEX_PLZService.BLZInitRequest) As VALVINEX_PLZService.BLZInitResponse
		
		''' <summary>
		''' Async twin of BLZInit; the Task yields the BLZInitResponse object.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZInit", ReplyAction:="http://tempuri.org/IServicePLZ/BLZInitResponse")>  _
		Function BLZInitAsync(ByVal request As VALVINEX_PLZService.BLZInitRequest) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.BLZInitResponse)
		
		'CODEGEN: Generating message contract since the wrapper name (BLZLookupResponse) of message BLZLookupResponse does not match the default value (BLZLookup)
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZLookup", ReplyAction:="http://tempuri.org/IServicePLZ/BLZLookupResponse")>  _
		Function BLZLookup(ByVal request As VALVINEX_PLZService.BLZLookupRequest) As VALVINEX_PLZService.BLZLookupResponse
		
		''' <summary>
		''' Async twin of BLZLookup with the same request object.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZLookup", ReplyAction:="http://tempuri.org/IServicePLZ/BLZLookupResponse")>  _
		Function BLZLookupAsync(ByVal request As VALVINEX_PLZService.BLZLookupRequest) As System.Threading.Tasks.Task(Of VALVINEX_PLZService.BLZLookupResponse)
		
		''' <summary>
		''' Takes no input and returns the service's file version as a string.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZDateiVersion", ReplyAction:="http://tempuri.org/IServicePLZ/BLZDateiVersionResponse")>  _
		Function BLZDateiVersion() As String
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZDateiVersion", ReplyAction:="http://tempuri.org/IServicePLZ/BLZDateiVersionResponse")>  _
		Function BLZDateiVersionAsync() As System.Threading.Tasks.Task(Of String)
		
		''' <summary>
		''' Takes no input and returns the bank count as Integer.
		''' </summary>
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZAnzahlBanken", ReplyAction:="http://tempuri.org/IServicePLZ/BLZAnzahlBankenResponse")>  _
		Function BLZAnzahlBanken() As Integer
		
		<System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZAnzahlBanken", ReplyAction:="http://tempuri.org/IServicePLZ/BLZAnzahlBankenResponse")>  _
		Function BLZAnzahlBankenAsync() As System.Threading.Tasks.Task(Of Integer)
		
	End Interface
	
	''' <summary>
	''' Holds the overall outcome of a check, one value at a time with no FlagsAttribute, so members
	''' are compared with = and never tested with And. Name and Namespace must match the service's
	''' data contract, or values will not deserialize.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
	 System.Runtime.Serialization.DataContractAttribute(Name:="WSEnmCheckResult", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ")>  _
	Public Enum WSEnmCheckResult
		
		''' <summary>
		''' Ungeprueft is 0, the default of an unassigned field of this type, so a result that was
		''' never filled in reads as unchecked.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Ungeprueft = 0
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		OK = 1
		
		''' <summary>
		''' Ordinal tests depend on this order: result &lt;= OK admits only Ungeprueft and OK, while
		''' result &lt; Fehler also admits OKMaengel.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		OKMaengel = 2
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Fehler = 3
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		KeineDaten = 4
		
		''' <summary>
		''' Mehrdeutig (5) and MehrdeutigMax (6) are separate values, so a test for any ambiguity
		''' must accept both, for example result &gt;= Mehrdeutig.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Mehrdeutig = 5
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		MehrdeutigMax = 6
	End Enum
	
	''' <summary>
	''' Error bits, each a distinct power of two from 1 to 64, so several can be set together. For
	''' example, ERR_ZuWenigAngaben (2) Or ERR_NoData (4) gives 6, and (6 And ERR_NoData) &lt;&gt; 0
	''' picks out one of them. No member is 0, so an empty mask has no name.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
	 System.Runtime.Serialization.DataContractAttribute(Name:="WSEnmCheckResultError", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ"),  _
	 System.FlagsAttribute()>  _
	Public Enum WSEnmCheckResultError
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		ERR_Internal = 1
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		ERR_ZuWenigAngaben = 2
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		ERR_NoData = 4
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		ERR_OrtOhneStrVerz = 8
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		ERR_AccessDenied = 16
		
		''' <summary>
		''' ERR_MehrdeutigMax (32) is a bit in this mask, while WSEnmCheckResult.MehrdeutigMax (6)
		''' is a plain value of another enum; the two are not interchangeable.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		ERR_MehrdeutigMax = 32
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		ERR_GENameUndStrasse = 64
	End Enum
	
	''' <summary>
	''' Problem bits are grouped by address part: Ort uses 1 to 8, Str 16 to 128, PLZ 256 to 2048,
	''' PofaPLZ 4096 to 32768 and HausNr 65536 to 524288. The remaining members take the bits from
	''' 1048576 up to 67108864. Members are listed out of numeric order, so a bit's group follows
	''' from its value, not from its position in the list.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
	 System.Runtime.Serialization.DataContractAttribute(Name:="WSEnmCheckResultProblem", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ"),  _
	 System.FlagsAttribute()>  _
	Public Enum WSEnmCheckResultProblem
		
		''' <summary>
		''' NONE is 0, so (mask And NONE) is 0 for every mask; the test for no problems is mask =
		''' NONE.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		NONE = 0
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Ort_Leer = 1
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Ort_nichtVerzeichnet = 2
		
		''' <summary>
		''' Example: Ort_Schreibweise (4) Or Str_Schreibweise (64) gives 68, and (68 And
		''' Ort_Schreibweise) &lt;&gt; 0 picks out this bit.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Ort_Schreibweise = 4
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Ort_mehrdeutig = 8
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Str_Leer = 16
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Str_nichtVerzeichnet = 32
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Str_Schreibweise = 64
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Str_StrasseNichtInOrt = 128
		
		''' <summary>
		''' The value 1048576 is bit 20, above the HausNr bits even though its name puts it with the
		''' street group, so a mask built from the Str bits 16 to 128 misses it.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Str_StrOrtMehrdeutig = 1048576
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		PLZ_Leer = 256
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		PLZ_nichtVerzeichnet = 512
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		PLZ_Schreibweise = 1024
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		PLZ_PLZoderOrtFalsch = 2048
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		PofaPLZ_PofaPLZAberKeinPoFa = 4096
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		PofaPLZ_nichtVerzeichnet = 8192
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		PofaPLZ_PoFaUndStrasse = 16384
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		PofaPLZ_PLZoderPofaFalsch = 32768
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		HausNr_Leer = 65536
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		HausNr_nichtVerzeichnet = 131072
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		HausNr_mehrdeutig = 262144
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		HausNr_ungueltig = 524288
		
		''' <summary>
		''' At 2097152, bit 21, this member sits above Str_StrOrtMehrdeutig and apart from the other
		''' HausNr bits.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		HausNrZ_nichtVerzeichnet = 2097152
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		OT_falsch = 4194304
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Land_ungueltig = 8388608
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		GE_nichtVerzeichnet = 16777216
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		GE_Schreibweise = 33554432
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		GE_mehrdeutig = 67108864
		
		''' <summary>
		''' -2147483648 is the sign bit of a 32-bit Integer, so any mask containing it is negative,
		''' and a test such as mask &gt; 0 fails even when other problem bits are set.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		ungeprueft = -2147483648
	End Enum
	
	''' <summary>
	''' Correction modes as combinable bits from 1 to 64.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
	 System.Runtime.Serialization.DataContractAttribute(Name:="WSEnmCorrectMode", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ"),  _
	 System.FlagsAttribute()>  _
	Public Enum WSEnmCorrectMode
		
		''' <summary>
		''' Correct_NONE is 0, the default of an unassigned mode, so no correction bit is requested.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_NONE = 0
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_NichtVerzOrtAusPLZ = 1
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_SchreibwOrt = 2
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_SchreibwStrasse = 4
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_fehlendePLZ = 8
		
		''' <summary>
		''' Both this bit and Correct_GESelectInteractive (64) are part of Correct_ALL, so passing
		''' Correct_ALL requests the interactive selections as well.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_SelectInteractive = 16
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_nichtVerzOTneuErmitteln = 32
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_GESelectInteractive = 64
		
		''' <summary>
		''' 127 = 1+2+4+8+16+32+64, the seven members above; it covers every correction bit only as
		''' long as no further bit is added.
		''' </summary>
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		Correct_ALL = 127
	End Enum
	
	''' <summary>
	''' User operation kind, one value at a time with no FlagsAttribute; UO_Read is 0 and is
	''' therefore the default of an unassigned value.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
	 System.Runtime.Serialization.DataContractAttribute(Name:="WSUserOperation", [Namespace]:="http://schemas.datacontract.org/2004/07/WcfPLZ")>  _
	Public Enum WSUserOperation
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		UO_Read = 0
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		UO_Update = 1
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		UO_Create = 2
		
		<System.Runtime.Serialization.EnumMemberAttribute()>  _
		UO_Delete = 3
	End Enum
	
End Namespace
