' Mirrors the Simple MAPI recipient and attachment descriptors so they can be marshaled to native
' mail calls; the field order defines the native layout, so the fields must not be reordered.
Imports System.Runtime.InteropServices

#Region "MAPI Structures"
<ComVisible(False)>
Public Structure MapiRecipDesc
    Public reserved As Integer
    Public recipClass As Integer
    Public name As String
    Public address As String
    Public eIDSize As Integer
    Public enTryID As IntPtr
End Structure

<ComVisible(False)>
Public Structure MapiFileDesc
    Public reserved As Integer
    Public flags As Integer
    Public position As Integer
    Public path As String
    Public name As String
    Public type As IntPtr
End Structure

#End Region
