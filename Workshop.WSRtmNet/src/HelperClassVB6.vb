' Lets VB6 code use the .NET runtime library through COM. The constructor runs clsRtm.Init and
' then forwards the runtime's error event to VB6 as NETError. The VB6App... and related properties
' keep no state of their own: they read and write rtmMain, clsCommon and module-level fields, and
' some setters trigger icon or font refreshes. For select boxes, VB6 fills the nested helper and
' item classes, and SelectBox copies them into the runtime's SelectboxItemHelper. It then shows
' the dialog through clsRtm and disposes the icons it created. GetStdPicture goes the other way,
' turning runtime icons into StdPicture objects.
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet.Declarations
<ComClass(HelperClassVB6.ClassId, HelperClassVB6.InterfaceId, HelperClassVB6.EventsId)>
Public Class HelperClassVB6

    ' Die Guid der COM-Klasse.
    Public Const ClassId As String = "376db34a-74b7-41ee-9b31-94d81f43cb8a"
    ' Die Guid der COM-Schnittstelle.
    Public Const InterfaceId As String = "de27063e-c44d-4335-9d47-4787d04908b3"
    ' Die Ereignissyatzguid.
    Public Const EventsId As String = "321a4468-2f4f-484e-85dc-82aed445c192"


    ''' <summary>
    ''' Passed unchanged through SelectBox to clsRtm.SelectBox. Because it is ComVisible, VB6 code
    ''' sees the implicit values Liste = 0, RadioButtons = 1 and CommandLinks = 2.
    ''' </summary>
    <ComVisible(True)> Public Enum eSBStyle
        Liste
        RadioButtons
        CommandLinks
    End Enum

    ''' <summary>
    ''' Raised each time ErrPtnr.VB6RaiseError fires after the constructor has subscribed. The
    ''' message, stack trace and source are passed through unchanged, so a VB6 client declared
    ''' WithEvents can react to .NET errors.
    ''' </summary>
    Public Event NETError(ByVal Msg As String, ByVal StackTrace As String, ByVal Source As String)
    Public Sub New()
        MyBase.New()
        ' clsRtm.Init must succeed before the handler is attached. If Init throws, AddHandler is
        ' skipped and the error only appears in a message box, so this instance then never raises
        ' NETError.
        Try
            clsRtm.Init("")
            AddHandler ErrPtnr.VB6RaiseError, AddressOf VB6RaiseErrorIntern
        Catch ex As Exception
            WSMsgBox("Beim Initialisieren der WSRTMNET über " & TypeName(Me) & "ist folgender Fehler aufgetreten" & vbCr & ex.ToString & vbCr & ex.StackTrace, "Fehler bei clsRtm.Init", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
        End Try
    End Sub
    ''' <summary>
    ''' Adapter from the runtime's error event to this class's COM event, with no change to the
    ''' three strings.
    ''' </summary>
    Private Sub VB6RaiseErrorIntern(Msg As String, StackTrace As String, Source As String)
        RaiseEvent NETError(Msg, StackTrace, Source)
    End Sub
    ''' <summary>
    ''' Divides integers with a divisor taken from IntVal(0). When that divisor is zero, the \
    ''' operator throws DivideByZeroException, which propagates to the caller.
    ''' </summary>
    Public Sub CreateError()
        Dim i As Integer = IntVal(1) \ IntVal(0)
    End Sub
    ''' <summary>
    ''' Looks up an icon by number and size and returns it as a COM StdPicture object for VB6. It
    ''' returns Nothing both when no icon is found and when the conversion throws, so callers must
    ''' test for Nothing.
    ''' </summary>
    ReadOnly Property GetStdPicture(IconNr As Integer, Size As Integer) As Object
        Get
            'IconNr ist eine Kompatibilität....
            Dim img As Image = wsIcons.GetImageIcon(CType(IconNr, wsIcons.eIcons), Size)
            If Not img Is Nothing Then
                Try
                    ' A converter is created per call, and Using disposes it even though the
                    ' Return happens inside the block.
                    Using con As New VB6Converter()
                        Return con.ImageToStdPicture(img)
                    End Using
                Catch ex As Exception
                    'Bei 64Bit
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' None of these VB6App properties is stored in the instance; each reads and writes rtmMain, so
    ''' the value is not tied to this HelperClassVB6 object.
    ''' </summary>
    Property VB6AppPath As String
        Set
            rtmMain.VB6AppPath = Value
            ' ReInit runs after the new path is stored, so anything it reads from rtmMain already
            ' sees the new value. Assigning the path again repeats the reinitialisation.
            wsIcons.ReInit()
        End Set
        Get
            Return rtmMain.VB6AppPath
        End Get
    End Property
    Property VB6IDENETProjectName As String
        Set
            rtmMain.VB6IDENETProjectName = Value
        End Set
        Get
            Return rtmMain.VB6IDENETProjectName
        End Get
    End Property
    ''' <summary>
    ''' Set TitleAufschrift
    ''' </summary>
    Property VB6AppProductName As String
        Set
            rtmMain.VB6AppProductName = Value
            wsIcons.ReInit() 'Titel abfragen
        End Set
        Get
            Return rtmMain.VB6AppProductName
        End Get
    End Property
    ''' <summary>
    ''' Set Firmenname
    ''' </summary>
    Property VB6AppCompanyName As String
        Set
            rtmMain.VB6AppCompanyName = Value
        End Set
        Get
            Return rtmMain.VB6AppCompanyName
        End Get
    End Property
    Property VB6AppLegalCopyright As String
        Set
            rtmMain.VB6AppLegalCopyright = Value
        End Set
        Get
            Return rtmMain.VB6AppLegalCopyright
        End Get
    End Property
    Property VB6AppVersionMajor As Integer
        Set
            rtmMain.VB6AppVersionMajor = Value
        End Set
        Get
            Return rtmMain.VB6AppVersionMajor
        End Get
    End Property
    Property VB6AppVersionMinor As Integer
        Set
            rtmMain.VB6AppVersionMinor = Value
        End Set
        Get
            Return rtmMain.VB6AppVersionMinor
        End Get
    End Property
    Property VB6AppVersionRevision As Integer
        Set
            rtmMain.VB6AppVersionRevision = Value
        End Set
        Get
            Return rtmMain.VB6AppVersionRevision
        End Get
    End Property
    Property VB6AppFileDescription As String
        Set
            rtmMain.VB6AppFileDescription = Value
        End Set
        Get
            Return rtmMain.VB6AppFileDescription
        End Get
    End Property
    Property VB6AppExeName As String
        Set
            ' Every occurrence of ".exe" is removed, not only a trailing one. For example,
            ' "Tool.exe" becomes "Tool" and "a.exe.b.exe" becomes "a.b"; the getter returns the
            ' stripped name.
            rtmMain.VB6AppExeName = Replace(Value, ".exe", "")
        End Set
        Get
            Return rtmMain.VB6AppExeName
        End Get
    End Property
    Property VB6IstIDE As Boolean
        Set
            ' The VB6 name VB6IstIDE maps onto rtmMain.VB6IDEModus.
            rtmMain.VB6IDEModus = Value
        End Set
        Get
            Return rtmMain.VB6IDEModus
        End Get
    End Property
    Property VB6AppDataDir As String
        Set
            ' Stored in the App_DataDir field rather than in rtmMain; no check is made that the
            ' folder exists.
            App_DataDir = Value
        End Set
        Get
            Return App_DataDir
        End Get
    End Property
    ''' <summary>
    ''' Holen über WSRTMNETAPP.dll
    ''' </summary>
    Property VB6AppBundesland As Integer
        Set
            clsCommon.Bundesland = Value
        End Set
        Get
            Return clsCommon.Bundesland
        End Get
    End Property
    ''' <summary>
    ''' Holen über WSRTMNETAPP.dll (Bei MDI Formular)
    ''' </summary>
    Property VB6AppMDIFormHandle As IntPtr
        Set
            rtmMain.VB6AppMDIFormHandle = Value
        End Set
        Get
            Return rtmMain.VB6AppMDIFormHandle
        End Get
    End Property
    Property VB6PrgInfoExt As String
        Set
            PRGINFOEXT = Value
        End Set
        Get
            Return PRGINFOEXT
        End Get
    End Property
    Public Function ChangeDesign() As Boolean

        ' Returns exactly what clsRtm.ChangeDesign returns; nothing in this class changes.
        Return clsRtm.ChangeDesign

    End Function

    Property PROG_ID As String
        Set
            ' The comparison is taken before the assignment so that only a real change starts the
            ' font-size pass. Assigning the same PROG_ID again does nothing more.
            Dim changed As Boolean = Value <> clsCommon.PROG_ID
            clsCommon.PROG_ID = Value
            If changed Then
                ' A temporary WSForm exists only so that ChangeFormFontSize can run over its
                ' Controls. Using disposes it straight afterwards.
                Using fo As New WSForm
                    ChangeFormFontSize(fo.Controls)
                End Using
            End If
        End Set
        Get
            Return clsCommon.PROG_ID
        End Get
    End Property
    Public Sub BigEdit()
        Dim cap As String = "Test"
        Dim inhalt As String = "bla bla bla"
        Dim pos As Integer = 0
        ' Opens clsRtm.BigEdit with a fixed caption and text, position 0 and eBigEdit.STANDARD.
        ' Because these are locals, anything written back to them is discarded and the caller
        ' receives nothing.
        clsRtm.BigEdit(cap, inhalt, pos, True, eBigEdit.STANDARD, Nothing)
    End Sub
    ''' <summary>
    ''' COM-visible container for one select box: a caption, a default help text and an item array.
    ''' It is filled by VB6 code or by SelectboxConvertTextToItemHelper and read by SelectBox.
    ''' </summary>
    <ComClass(SelectBoxItemHelperVB6.ClassId, SelectBoxItemHelperVB6.InterfaceId, SelectBoxItemHelperVB6.EventsId)>
    Public Class SelectBoxItemHelperVB6

        ' Die Guid der COM-Klasse.
        Public Const ClassId As String = "ea448b74-e37b-4383-ba2f-0b2d3e5c09c6"
        ' Die Guid der COM-Schnittstelle.
        Public Const InterfaceId As String = "f49b6dd7-5f0f-4bc6-8ed5-6166d01336eb"
        ' Die Ereignissyatzguid.
        Public Const EventsId As String = "4d21b701-9827-49e3-a551-0db0b9e90f47"
        Private mItems() As SelectBoxItemVB6
        Private mCaption As String
        Private mStandardHilfe As String
        ''' <summary>
        ''' Returns the internal array itself, not a copy. It stays Nothing until the first AddItem,
        ''' which is why SelectBox tests it with IsBound.
        ''' </summary>
        ReadOnly Property Items As SelectBoxItemVB6()
            Get
                Return mItems
            End Get
        End Property
        ''' <summary>
        ''' Grows the array by exactly one slot per call and stores the item in the last slot. For
        ''' example, with two items UBound is 1, ReDim Preserve makes the range 0..2, and the new
        ''' item lands at index 2. The first call allocates a one-element array, and every later
        ''' call copies the array.
        ''' </summary>
        Sub AddItem(Item As SelectBoxItemVB6)
            If IsBound(mItems) = False Then
                ReDim mItems(0)
            Else
                ReDim Preserve mItems(UBound(mItems) + 1)
            End If
            mItems(UBound(mItems)) = Item
        End Sub
        Property Caption As String
            Set
                mCaption = Value
            End Set
            Get
                Return mCaption
            End Get
        End Property
        Property StandardHilfe As String
            Set
                mStandardHilfe = Value
            End Set
            Get
                Return mStandardHilfe
            End Get
        End Property

    End Class
    ''' <summary>
    ''' One entry: its text, its help text, and either a picture set through SetIcon or an icon
    ''' number and size. SelectBox uses the number and size when no picture converts.
    ''' </summary>
    <ComClass(SelectBoxItemVB6.ClassId, SelectBoxItemVB6.InterfaceId, SelectBoxItemVB6.EventsId)>
    Public Class SelectBoxItemVB6
        ' Die Guid der COM-Klasse.
        Public Const ClassId As String = "2ad84dac-6ab9-4a49-bf2e-fee176ad13d2"
        ' Die Guid der COM-Schnittstelle.
        Public Const InterfaceId As String = "ad6db03e-ec5f-4dfd-9a5b-a42428ebe451"
        ' Die Ereignissyatzguid.
        Public Const EventsId As String = "1b718b82-ca7b-4145-811c-8da2bf7fa1ea"
        Private mText As String
        Private mHilfe As String
        Private mIcon As Object
        Private mIconNr As Integer
        Private mIconSize As Integer
        Property Text As String
            Set
                mText = Value
            End Set
            Get
                Return mText
            End Get
        End Property
        Property Hilfe As String
            Set
                mHilfe = Value
            End Set
            Get
                Return mHilfe
            End Get
        End Property
        ''' <summary>
        ''' Read-only to callers: the value is assigned through SetIcon, and SelectBox hands it to
        ''' VB6Converter.StdPictureToImage.
        ''' </summary>
        ReadOnly Property Icon As Object
            Get
                Return mIcon
            End Get

        End Property
        Public Sub SetIcon(Icon As Object)
            mIcon = Icon
        End Sub
        Property IconSize As Integer
            Set
                mIconSize = Value
            End Set
            Get
                Return mIconSize
            End Get
        End Property
        Property IconNr As Integer
            Set
                mIconNr = Value
            End Set
            Get
                Return mIconNr
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Asks clsRtm to parse the text and copies the result into the COM-visible types: the caption,
    ''' plus Text and Hilfe for each item. StandardHilfe and icon data are not copied, and the
    ''' result is Nothing when clsRtm returns Nothing.
    ''' </summary>
    Public Function SelectboxConvertTextToItemHelper(Text As String) As SelectBoxItemHelperVB6
        Dim si As SelectboxItemHelper = Nothing
        Dim sihelp As SelectBoxItemHelperVB6 = Nothing
        Dim sivb6 As SelectBoxItemVB6 = Nothing
        si = clsRtm.SelectboxConvertTextToItemHelper(Text)
        If Not si Is Nothing Then
            sihelp = New SelectBoxItemHelperVB6
            With sihelp
                .Caption = si.Caption
                For Each item In si.Items
                    sivb6 = New SelectBoxItemVB6
                    With sivb6
                        .Hilfe = item.Hilfe
                        .Text = item.Text
                    End With
                    .AddItem(sivb6)
                Next
            End With
        End If
        Return sihelp
    End Function

    ''' <summary>
    ''' Builds a SelectboxItemHelper from the VB6 helper, shows the box through clsRtm.SelectBox and
    ''' returns its result. Nr and KeyCode are ByRef, so they receive whatever clsRtm writes back. A
    ''' Nothing ItemHelper is passed on as Nothing.
    ''' </summary>
    Public Function SelectBox(ItemHelper As SelectBoxItemHelperVB6,
                              ByRef Nr As Integer,
                              Optional HilfeIndex As Integer = -1,
                              Optional StartPosition As Integer = -1,
                              Optional ByRef KeyCode As Integer = 0,
                              Optional NeuSchaltflaeche As Boolean = False,
                              Optional Style As eSBStyle = eSBStyle.Liste) As Integer
        Dim si As SelectboxItemHelper = Nothing
        Dim item As SelectboxItem = Nothing
        Dim icon As System.Drawing.Icon = Nothing
        Dim img As System.Drawing.Image = Nothing
        ' Collects each Icon created here so that all of them can be disposed once the dialog has
        ' returned.
        Dim icons As New List(Of System.Drawing.Icon)
        If Not ItemHelper Is Nothing Then
            si = New SelectboxItemHelper
            With si
                .Caption = ItemHelper.Caption
                .Standardhilfe = ItemHelper.StandardHilfe
                If IsBound(ItemHelper.Items) Then
                    si.Items = New List(Of SelectboxItem)
                    For Each xx In ItemHelper.Items
                        ' Reset for each item, so a picture from the previous item is never
                        ' carried over.
                        img = Nothing
                        icon = Nothing
                        Try
                            Using con As New VB6Converter()
                                img = con.StdPictureToImage(xx.Icon)
                            End Using
                        Catch ex As Exception
                            'No 64Bit
                        End Try
                        ' An item whose picture converted uses that icon. Otherwise the entry
                        ' falls back to IconNr and IconSize cast to the wsIcons enums; for
                        ' example, an item without a picture and with IconNr 5 is built from
                        ' eIcons value 5.
                        If Not img Is Nothing Then
                            icon = VB6Converter.ImageToIcon(img)
                            icons.Add(icon)
                        End If
                        If Not icon Is Nothing Then
                            item = New SelectboxItem(xx.Text, xx.Hilfe, icon)
                        Else
                            item = New SelectboxItem(xx.Text, xx.Hilfe, CType(xx.IconNr, wsIcons.eIcons),
                                                                         CType(xx.IconSize, wsIcons.eIconSizes))
                        End If
                        .Items.Add(item)
                    Next
                End If
            End With
        End If
        Dim result As Integer = clsRtm.SelectBox(si, Nr, HilfeIndex, StartPosition, KeyCode, NeuSchaltflaeche, Style)
        ' Disposal waits until clsRtm.SelectBox has returned, because the SelectboxItem objects
        ' hold these icons while the dialog is shown.
        For Each ic As System.Drawing.Icon In icons
            ic.Dispose()
        Next
        Return result
    End Function
End Class
