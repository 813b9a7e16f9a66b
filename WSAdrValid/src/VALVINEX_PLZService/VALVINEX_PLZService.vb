' Declares the client side of a WCF address-checking service: the IServicePLZ operation contract,
' five data-contract enums and the WSPostanschrift record class. Callers invoke IServicePLZ
' operations with wrapped request messages or plain parameters. The replies come back as response
' messages, strings, integers, booleans or AGSGemeinde arrays. WSPostanschrift and the enums are
' values those messages carry, matched to the service by the DataContract names and namespaces
' given here. WSEnmCheckResultError, WSEnmCheckResultProblem and WSEnmCorrectMode are bit sets
' that callers combine with Or and test with And, while WSEnmCheckResult and WSUserOperation are
' single-choice codes. WSPostanschrift stores each value in a private field, raises
' PropertyChanged only when a setter actually changes it, and keeps unknown wire elements in
' ExtensionData.
Option Strict On
Option Explicit On


Namespace VALVINEX_PLZService
    ''' <summary>
    ''' ConfigurationName is the contract name that endpoint entries in the application
    ''' configuration must name to bind to this interface. ComVisible(False) keeps the contract out
    ''' of COM type export, although WSPostanschrift below is exposed to COM.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="VALVINEX_PLZService.IServicePLZ"), _
     System.Runtime.InteropServices.ComVisibleAttribute(False)> _
    Public Interface IServicePLZ

        ''' <summary>
        ''' Each operation appears twice, once synchronous and once returning a Task, with identical
        ''' Action and ReplyAction strings. WCF treats such a pair as one operation on the wire, so
        ''' a caller may use either form and the service sees the same message. When an action
        ''' string changes, change it on both members of the pair so they stay one operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/ping", ReplyAction:="http://tempuri.org/IServicePLZ/pingResponse")> _
        Function ping() As String

        ''' <summary>
        ''' The returned task completes with the same string that ping returns, without blocking the
        ''' calling thread while the reply is awaited.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/ping", ReplyAction:="http://tempuri.org/IServicePLZ/pingResponse")> _
        Function pingAsync() As System.Threading.Tasks.Task(Of String)

        ''' <summary>
        ''' Takes and returns wrapped message classes instead of plain parameters, so the body
        ''' layout is defined by ValidateAdressRequest and ValidateAdressResponse.
        ''' GetAGSFromFullAdress, GetAGSFromAdress, reloadData, changeUser, listUsers, BLZInit and
        ''' BLZLookup follow the same pattern.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/ValidateAdress", ReplyAction:="http://tempuri.org/IServicePLZ/ValidateAdressResponse")> _
        Function ValidateAdress(ByVal request As ValidateAdressRequest) As ValidateAdressResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/ValidateAdress", ReplyAction:="http://tempuri.org/IServicePLZ/ValidateAdressResponse")> _
        Function ValidateAdressAsync(ByVal request As ValidateAdressRequest) As System.Threading.Tasks.Task(Of ValidateAdressResponse)

        ''' <summary>
        ''' Takes one string and returns a plain array of AGSGemeinde. Check the result for Nothing
        ''' as well as for zero length before indexing it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/AGSList", ReplyAction:="http://tempuri.org/IServicePLZ/AGSListResponse")> _
        Function AGSList(ByVal bundesland As String) As AGSGemeinde()

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/AGSList", ReplyAction:="http://tempuri.org/IServicePLZ/AGSListResponse")> _
        Function AGSListAsync(ByVal bundesland As String) As System.Threading.Tasks.Task(Of AGSGemeinde())

        ''' <summary>
        ''' GetAGSFromFullAdress and GetAGSFromAdress are separate operations with separate actions
        ''' and separate request types, even though their names differ only slightly. They cannot be
        ''' exchanged for one another.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/GetAGSFromFullAdress", ReplyAction:="http://tempuri.org/IServicePLZ/GetAGSFromFullAdressResponse")> _
        Function GetAGSFromFullAdress(ByVal request As GetAGSFromFullAdressRequest) As GetAGSFromFullAdressResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/GetAGSFromFullAdress", ReplyAction:="http://tempuri.org/IServicePLZ/GetAGSFromFullAdressResponse")> _
        Function GetAGSFromFullAdressAsync(ByVal request As GetAGSFromFullAdressRequest) As System.Threading.Tasks.Task(Of GetAGSFromFullAdressResponse)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/GetAGSFromAdress", ReplyAction:="http://tempuri.org/IServicePLZ/GetAGSFromAdressResponse")> _
        Function GetAGSFromAdress(ByVal request As GetAGSFromAdressRequest) As GetAGSFromAdressResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/GetAGSFromAdress", ReplyAction:="http://tempuri.org/IServicePLZ/GetAGSFromAdressResponse")> _
        Function GetAGSFromAdressAsync(ByVal request As GetAGSFromAdressRequest) As System.Threading.Tasks.Task(Of GetAGSFromAdressResponse)

        ''' <summary>
        ''' Takes both bit sets as raw Integer values rather than as the enum types, so callers
        ''' convert with CInt first. For example, Ort_Schreibweise Or Str_Schreibweise gives 4 + 64
        ''' = 68, and ERR_NoData alone gives 4.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/problemBitsToString", ReplyAction:="http://tempuri.org/IServicePLZ/problemBitsToStringResponse")> _
        Function problemBitsToString(ByVal problemBits As Integer, ByVal errorBits As Integer) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/problemBitsToString", ReplyAction:="http://tempuri.org/IServicePLZ/problemBitsToStringResponse")> _
        Function problemBitsToStringAsync(ByVal problemBits As Integer, ByVal errorBits As Integer) As System.Threading.Tasks.Task(Of String)

        ''' <summary>
        ''' These are typed counterparts of problemBitsToString, one per enum. Each accepts a single
        ''' enum value, which may still hold several flags combined, because the enum carries
        ''' FlagsAttribute.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/problemEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/problemEnumToStringResponse")> _
        Function problemEnumToString(ByVal problem As WSEnmCheckResultProblem) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/problemEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/problemEnumToStringResponse")> _
        Function problemEnumToStringAsync(ByVal problem As WSEnmCheckResultProblem) As System.Threading.Tasks.Task(Of String)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/errorEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/errorEnumToStringResponse")> _
        Function errorEnumToString(ByVal err As WSEnmCheckResultError) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/errorEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/errorEnumToStringResponse")> _
        Function errorEnumToStringAsync(ByVal err As WSEnmCheckResultError) As System.Threading.Tasks.Task(Of String)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/correctmodeEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/correctmodeEnumToStringResponse")> _
        Function correctmodeEnumToString(ByVal cm As WSEnmCorrectMode) As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/correctmodeEnumToString", ReplyAction:="http://tempuri.org/IServicePLZ/correctmodeEnumToStringResponse")> _
        Function correctmodeEnumToStringAsync(ByVal cm As WSEnmCorrectMode) As System.Threading.Tasks.Task(Of String)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/reloadData", ReplyAction:="http://tempuri.org/IServicePLZ/reloadDataResponse")> _
        Function reloadData(ByVal request As reloadDataRequest) As reloadDataResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/reloadData", ReplyAction:="http://tempuri.org/IServicePLZ/reloadDataResponse")> _
        Function reloadDataAsync(ByVal request As reloadDataRequest) As System.Threading.Tasks.Task(Of reloadDataResponse)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/changeUser", ReplyAction:="http://tempuri.org/IServicePLZ/changeUserResponse")> _
        Function changeUser(ByVal request As changeUserRequest) As changeUserResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/changeUser", ReplyAction:="http://tempuri.org/IServicePLZ/changeUserResponse")> _
        Function changeUserAsync(ByVal request As changeUserRequest) As System.Threading.Tasks.Task(Of changeUserResponse)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/listUsers", ReplyAction:="http://tempuri.org/IServicePLZ/listUsersResponse")> _
        Function listUsers(ByVal request As listUsersRequest) As listUsersResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/listUsers", ReplyAction:="http://tempuri.org/IServicePLZ/listUsersResponse")> _
        Function listUsersAsync(ByVal request As listUsersRequest) As System.Threading.Tasks.Task(Of listUsersResponse)

        ''' <summary>
        ''' UsageCounterSum, UsageCounter and MayAdminUser take the GUser object directly as a
        ''' parameter rather than through a wrapped request. The first two return an Integer and the
        ''' last returns a Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/UsageCounterSum", ReplyAction:="http://tempuri.org/IServicePLZ/UsageCounterSumResponse")> _
        Function UsageCounterSum(ByVal currentUser As GUser) As Integer

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/UsageCounterSum", ReplyAction:="http://tempuri.org/IServicePLZ/UsageCounterSumResponse")> _
        Function UsageCounterSumAsync(ByVal currentUser As GUser) As System.Threading.Tasks.Task(Of Integer)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/UsageCounter", ReplyAction:="http://tempuri.org/IServicePLZ/UsageCounterResponse")> _
        Function UsageCounter(ByVal currentUser As GUser) As Integer

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/UsageCounter", ReplyAction:="http://tempuri.org/IServicePLZ/UsageCounterResponse")> _
        Function UsageCounterAsync(ByVal currentUser As GUser) As System.Threading.Tasks.Task(Of Integer)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/MayAdminUser", ReplyAction:="http://tempuri.org/IServicePLZ/MayAdminUserResponse")> _
        Function MayAdminUser(ByVal currentUser As GUser) As Boolean

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/MayAdminUser", ReplyAction:="http://tempuri.org/IServicePLZ/MayAdminUserResponse")> _
        Function MayAdminUserAsync(ByVal currentUser As GUser) As System.Threading.Tasks.Task(Of Boolean)

        ''' <summary>
        ''' BLZInit and BLZLookup use wrapped request and response messages. BLZDateiVersion and
        ''' BLZAnzahlBanken take no arguments and return a String and an Integer respectively.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZInit", ReplyAction:="http://tempuri.org/IServicePLZ/BLZInitResponse")> _
        Function BLZInit(ByVal request As BLZInitRequest) As BLZInitResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZInit", ReplyAction:="http://tempuri.org/IServicePLZ/BLZInitResponse")> _
        Function BLZInitAsync(ByVal request As BLZInitRequest) As System.Threading.Tasks.Task(Of BLZInitResponse)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZLookup", ReplyAction:="http://tempuri.org/IServicePLZ/BLZLookupResponse")> _
        Function BLZLookup(ByVal request As BLZLookupRequest) As BLZLookupResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZLookup", ReplyAction:="http://tempuri.org/IServicePLZ/BLZLookupResponse")> _
        Function BLZLookupAsync(ByVal request As BLZLookupRequest) As System.Threading.Tasks.Task(Of BLZLookupResponse)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZDateiVersion", ReplyAction:="http://tempuri.org/IServicePLZ/BLZDateiVersionResponse")> _
        Function BLZDateiVersion() As String

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZDateiVersion", ReplyAction:="http://tempuri.org/IServicePLZ/BLZDateiVersionResponse")> _
        Function BLZDateiVersionAsync() As System.Threading.Tasks.Task(Of String)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZAnzahlBanken", ReplyAction:="http://tempuri.org/IServicePLZ/BLZAnzahlBankenResponse")> _
        Function BLZAnzahlBanken() As Integer

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServicePLZ/BLZAnzahlBanken", ReplyAction:="http://tempuri.org/IServicePLZ/BLZAnzahlBankenResponse")> _
        Function BLZAnzahlBankenAsync() As System.Threading.Tasks.Task(Of Integer)
    End Interface

    ''' <summary>
    ''' Single-choice result code without FlagsAttribute, with values from 0 to 6 that are not meant
    ''' to be combined. Because Ungeprueft is 0, a field of this type that is never assigned reads
    ''' as Ungeprueft.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSEnmCheckResult", Namespace:="http://schemas.datacontract.org/2004/07/WcfPLZ")> _
    Public Enum WSEnmCheckResult As Integer

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Ungeprueft = 0

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        OK = 1

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        OKMaengel = 2

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Fehler = 3

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        KeineDaten = 4

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Mehrdeutig = 5

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        MehrdeutigMax = 6
    End Enum

    ''' <summary>
    ''' Bit set of error causes in which each member occupies one bit, from 1 through 64. For
    ''' example, ERR_ZuWenigAngaben Or ERR_NoData = 2 + 4 = 6 reports both causes. Test a single bit
    ''' with (value And ERR_NoData) = ERR_NoData. No member has the value 0, so a value with no bit
    ''' set has no name of its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.FlagsAttribute(), _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSEnmCheckResultError", Namespace:="http://schemas.datacontract.org/2004/07/WcfPLZ")> _
    Public Enum WSEnmCheckResultError As Integer

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        ERR_Internal = 1

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        ERR_ZuWenigAngaben = 2

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        ERR_NoData = 4

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        ERR_OrtOhneStrVerz = 8

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        ERR_AccessDenied = 16

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        ERR_MehrdeutigMax = 32

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        ERR_GENameUndStrasse = 64
    End Enum

    ''' <summary>
    ''' Bit set of findings with one bit per member. Bits 0 through 26 are each used exactly once,
    ''' and ungeprueft takes bit 31. Several findings combine by addition of their bits; for
    ''' example, PLZ_Leer Or HausNr_Leer = 256 + 65536 = 65792.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.FlagsAttribute(), _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSEnmCheckResultProblem", Namespace:="http://schemas.datacontract.org/2004/07/WcfPLZ")> _
    Public Enum WSEnmCheckResultProblem As Integer

        ''' <summary>
        ''' Zero means no bit is set. Under FlagsAttribute, value.HasFlag(NONE) is True for every
        ''' value, so test for no findings with value = NONE instead.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        NONE = 0

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Ort_Leer = 1

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Ort_nichtVerzeichnet = 2

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Ort_Schreibweise = 4

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Ort_mehrdeutig = 8

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Str_Leer = 16

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Str_nichtVerzeichnet = 32

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Str_Schreibweise = 64

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Str_StrasseNichtInOrt = 128

        ''' <summary>
        ''' Listed among the Str_ members, but it holds bit 20 (1048576), which lies between
        ''' HausNr_ungueltig (524288) and HausNrZ_nichtVerzeichnet (2097152). Declaration order here
        ''' does not follow bit order. Before adding a flag, check which bits are taken by value,
        ''' not by position in the list.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Str_StrOrtMehrdeutig = 1048576

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        PLZ_Leer = 256

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        PLZ_nichtVerzeichnet = 512

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        PLZ_Schreibweise = 1024

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        PLZ_PLZoderOrtFalsch = 2048

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        PofaPLZ_PofaPLZAberKeinPoFa = 4096

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        PofaPLZ_nichtVerzeichnet = 8192

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        PofaPLZ_PoFaUndStrasse = 16384

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        PofaPLZ_PLZoderPofaFalsch = 32768

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        HausNr_Leer = 65536

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        HausNr_nichtVerzeichnet = 131072

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        HausNr_mehrdeutig = 262144

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        HausNr_ungueltig = 524288

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        HausNrZ_nichtVerzeichnet = 2097152

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        OT_falsch = 4194304

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Land_ungueltig = 8388608

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        GE_nichtVerzeichnet = 16777216

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        GE_Schreibweise = 33554432

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        GE_mehrdeutig = 67108864

        ''' <summary>
        ''' -2147483648 is Integer.MinValue, the only member with bit 31 set, so any combined value
        ''' that contains it is negative. Masking with And works as it does for the other flags, but
        ''' sign or magnitude comparisons on a combined value are thrown off by this bit. It is a
        ''' different member, in a different type, from WSEnmCheckResult.Ungeprueft.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        ungeprueft = -2147483648
    End Enum

    ''' <summary>
    ''' Bit set choosing which corrections are requested. It has seven single-bit members from 1 to
    ''' 64, and Correct_NONE (0) requests none of them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.FlagsAttribute(), _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSEnmCorrectMode", Namespace:="http://schemas.datacontract.org/2004/07/WcfPLZ")> _
    Public Enum WSEnmCorrectMode As Integer

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_NONE = 0

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_NichtVerzOrtAusPLZ = 1

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_SchreibwOrt = 2

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_SchreibwStrasse = 4

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_fehlendePLZ = 8

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_SelectInteractive = 16

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_nichtVerzOTneuErmitteln = 32

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_GESelectInteractive = 64

        ''' <summary>
        ''' Correct_ALL is the sum of all seven bits, 1+2+4+8+16+32+64 = 127. A new bit at 128 would
        ''' not be part of Correct_ALL unless this value is raised to 255.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Correct_ALL = 127
    End Enum

    ''' <summary>
    ''' Single-choice operation code numbered 0 to 3, without FlagsAttribute. Because UO_Read is 0,
    ''' an unassigned value reads as UO_Read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSUserOperation", Namespace:="http://schemas.datacontract.org/2004/07/WcfPLZ")> _
    Public Enum WSUserOperation As Integer

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        UO_Read = 0

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        UO_Update = 1

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        UO_Create = 2

        <System.Runtime.Serialization.EnumMemberAttribute()> _
        UO_Delete = 3
    End Enum

    ''' <summary>
    ''' Serialized by the data-contract serializer under the name WSPostanschrift in the service
    ''' namespace, and also marked Serializable. ComClass takes three GUIDs, for the class, its COM
    ''' interface and its event interface. Registered COM clients bind to these GUIDs, so changing
    ''' them breaks those clients. DebuggerStepThrough makes the debugger step over the accessors.
    ''' </summary>
    <System.Serializable(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSPostanschrift", Namespace:="http://schemas.datacontract.org/2004/07/WcfPLZ"), Global.Microsoft.VisualBasic.ComClass("651c213f-a85a-4cae-b95b-ee054d37a2c2", "1fa60fc7-3f2e-4ca4-9fde-21e96e987045", "cab004cf-7e6e-4d3f-8745-389e1efb25cd")> _
    Public Class WSPostanschrift
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds wire elements that this contract does not declare, so that an instance received
        ''' from the service can be sent back without losing them. It is read and written only
        ''' through ExtensionData.
        ''' </summary>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Backing fields for the data members. The strings start as Nothing and BundeslandField as
        ''' 0 until a setter or deserialization assigns them.
        ''' </summary>
        Private AGSField As String

        Private BundeslandField As Integer

        Private GENameField As String

        Private GEPLZField As String

        Private HausnummerField As String

        Private HnrZusField As String

        Private InfoHnrVonBisField As String

        Private InfoOrtzusatzField As String

        Private LandField As String

        Private OrtField As String

        Private OrtsteilField As String

        Private OrtzusatzField As String

        Private PLZField As String

        Private PostfachField As String

        Private StrasseField As String

        Private SuchausdruckField As String

        ''' <summary>
        ''' Unlike the data-member properties, this setter does no equality check and raises no
        ''' PropertyChanged.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' The wire element name is the property name, because DataMemberAttribute sets no Name.
        ''' The same holds for every property below, and their declaration order here is
        ''' alphabetical.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property AGS() As String
            Get
                Return Me.AGSField
            End Get
            Set(ByVal value As String)
                ' Compares references, not text. Assigning a different String instance with the
                ' same characters still stores it and raises PropertyChanged. Assigning the same
                ' instance, or Nothing over Nothing, raises nothing. Every other string property
                ' in this class follows this rule.
                If (Object.ReferenceEquals(Me.AGSField, value) <> True) Then
                    Me.AGSField = value
                    ' The name passed must match the property name exactly, because listeners
                    ' identify the changed property by this string.
                    Me.RaisePropertyChanged("AGS")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Bundesland is the only non-string data member. If its element is absent from a message,
        ''' the property keeps its default of 0.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Bundesland() As Integer
            Get
                Return Me.BundeslandField
            End Get
            Set(ByVal value As Integer)
                ' Integer.Equals compares by value. Setting Bundesland to 5 when it already holds
                ' 5 raises no event, while changing it from 0 to 5 raises one event named
                ' Bundesland.
                If (Me.BundeslandField.Equals(value) <> True) Then
                    Me.BundeslandField = value
                    Me.RaisePropertyChanged("Bundesland")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property GEName() As String
            Get
                Return Me.GENameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.GENameField, value) <> True) Then
                    Me.GENameField = value
                    Me.RaisePropertyChanged("GEName")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property GEPLZ() As String
            Get
                Return Me.GEPLZField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.GEPLZField, value) <> True) Then
                    Me.GEPLZField = value
                    Me.RaisePropertyChanged("GEPLZ")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Hausnummer() As String
            Get
                Return Me.HausnummerField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.HausnummerField, value) <> True) Then
                    Me.HausnummerField = value
                    Me.RaisePropertyChanged("Hausnummer")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property HnrZus() As String
            Get
                Return Me.HnrZusField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.HnrZusField, value) <> True) Then
                    Me.HnrZusField = value
                    Me.RaisePropertyChanged("HnrZus")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property InfoHnrVonBis() As String
            Get
                Return Me.InfoHnrVonBisField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.InfoHnrVonBisField, value) <> True) Then
                    Me.InfoHnrVonBisField = value
                    Me.RaisePropertyChanged("InfoHnrVonBis")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property InfoOrtzusatz() As String
            Get
                Return Me.InfoOrtzusatzField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.InfoOrtzusatzField, value) <> True) Then
                    Me.InfoOrtzusatzField = value
                    Me.RaisePropertyChanged("InfoOrtzusatz")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Land() As String
            Get
                Return Me.LandField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.LandField, value) <> True) Then
                    Me.LandField = value
                    Me.RaisePropertyChanged("Land")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Ort() As String
            Get
                Return Me.OrtField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.OrtField, value) <> True) Then
                    Me.OrtField = value
                    Me.RaisePropertyChanged("Ort")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Ortsteil() As String
            Get
                Return Me.OrtsteilField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.OrtsteilField, value) <> True) Then
                    Me.OrtsteilField = value
                    Me.RaisePropertyChanged("Ortsteil")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Ortzusatz() As String
            Get
                Return Me.OrtzusatzField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.OrtzusatzField, value) <> True) Then
                    Me.OrtzusatzField = value
                    Me.RaisePropertyChanged("Ortzusatz")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Held as a String rather than a number, so the characters, including any leading zeros,
        ''' are kept exactly as sent.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property PLZ() As String
            Get
                Return Me.PLZField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.PLZField, value) <> True) Then
                    Me.PLZField = value
                    Me.RaisePropertyChanged("PLZ")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Postfach() As String
            Get
                Return Me.PostfachField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.PostfachField, value) <> True) Then
                    Me.PostfachField = value
                    Me.RaisePropertyChanged("Postfach")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Strasse() As String
            Get
                Return Me.StrasseField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.StrasseField, value) <> True) Then
                    Me.StrasseField = value
                    Me.RaisePropertyChanged("Strasse")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Suchausdruck() As String
            Get
                Return Me.SuchausdruckField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.SuchausdruckField, value) <> True) Then
                    Me.SuchausdruckField = value
                    Me.RaisePropertyChanged("Suchausdruck")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Raised by RaisePropertyChanged after a setter has stored a new field value. Handlers run
        ''' synchronously on the thread that called the setter.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so that derived classes can raise the event for their own properties. VB's
        ''' RaiseEvent does nothing when no handler is attached, so no null check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class


End Namespace
