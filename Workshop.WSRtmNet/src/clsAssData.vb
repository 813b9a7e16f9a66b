' Holds per-control values as subclasses of AssData: a combo's text and list index, a checkbox
' state, a yes/no type with no members of its own, a broad set of printing, button, layout and
' text settings, and a printer record. Setters store what they are given without validation.
' AssDataPrinter's constructor is the only code that sets TypeOfControl and corrects a value,
' raising a print count below one to one.
Option Strict On
Imports Workshop.WSRtmNet.Declarations

''' <summary>
''' Text and ListIndex are stored independently, and nothing keeps them in step. An unset ListIndex
''' reads as 0, the same value as the first entry.
''' </summary>
Public Class AssDataCombo
    Inherits AssData
    Private mListIndex As Integer
    Private mText As String
    Property Text As String
        Set
            mText = Value
        End Set
        Get
            Return mText
        End Get
    End Property
    Property ListIndex As Integer
        Set
            mListIndex = Value
        End Set
        Get
            Return mListIndex
        End Get
    End Property
End Class
''' <summary>
''' Checked starts as False until it is assigned.
''' </summary>
Public Class AssDataCheckbox
    Inherits AssData
    Private mChecked As Boolean
    Property Checked As Boolean
        Set
            mChecked = Value
        End Set
        Get
            Return mChecked
        End Get
    End Property
End Class

''' <summary>
''' Adds no members, so only its runtime type sets it apart from a plain AssData. Code can test for
''' it with TypeOf.
''' </summary>
Public Class AssDataVvzYesNo
    Inherits AssData
End Class
''' <summary>
''' Collects optional settings for one control. Fields not set stay Nothing, 0 or False, except
''' AllowDuplex, AllowDokumentation and VvzShowOptions, which start as True.
''' </summary>
Public Class AssDataExt
    Inherits AssData
    Private mAnkreuzfrage As String
    Private mAnzahlDrucke As Integer
    Private mBtnAction As eBtnAction
    Private mClassName As String
    Private mDokumentation As Boolean
    Private mDruckername As String
    Private mDuplex As Boolean
    Private mInputFrom As String
    Private mItemData As String
    Private mPrinttext As String
    Private mSchacht As Integer
    Private mSplitterDistance As Integer
    Private mTarget As Integer
    Private mXMLPropertyName As String
    Private mNextIsRight As Boolean
    Private mLineBelow As Boolean
    Private mEmbeddedAssi As String
    ''' <summary>
    ''' These two start as True, so duplex and documentation are allowed unless a caller explicitly
    ''' sets them to False.
    ''' </summary>
    Private mAllowDuplex As Boolean = True
    Private mAllowDokumentation As Boolean = True
    Private mIndexAlt As Integer
    Private mZusatzAlt As String
    Private mSeparatePrinting As Boolean
    ''' <summary>
    ''' The setter stores the reference, so later changes to the collection are seen through this
    ''' property.
    ''' </summary>
    Private mAutoCompleteData As AutoCompleteStringCollection
    Private mVvzJaText As String
    Private mVvzNeinText As String
    Private mKAText As String
    Private mVvzShowOptions As Boolean = True
    Private mIDCtrlPopupMenu As Integer
    ''' <summary>
    ''' Nothing until assigned; callers reading CtrlPopupMenu must allow for that.
    ''' </summary>
    Private mCtrlPopupMenu As List(Of frmWSAssistent.tContextMenu)

    Property CtrlPopupMenu As List(Of frmWSAssistent.tContextMenu)
        Set
            mCtrlPopupMenu = Value
        End Set
        Get
            Return mCtrlPopupMenu
        End Get
    End Property
    Property IDCtrlPopupMenu As Integer
        Set
            mIDCtrlPopupMenu = Value
        End Set
        Get
            Return mIDCtrlPopupMenu
        End Get
    End Property
    Property VvzShowOptions As Boolean
        Set
            mVvzShowOptions = Value
        End Set
        Get
            Return mVvzShowOptions
        End Get
    End Property
    Property KAText As String
        Set
            mKAText = Value
        End Set
        Get
            Return mKAText
        End Get
    End Property
    Property VvzNeinText As String
        Set
            mVvzNeinText = Value
        End Set
        Get
            Return mVvzNeinText
        End Get
    End Property
    Property VvzJaText As String
        Set
            mVvzJaText = Value
        End Set
        Get
            Return mVvzJaText
        End Get
    End Property
    Property AutoCompleteData As AutoCompleteStringCollection
        Set
            mAutoCompleteData = Value
        End Set
        Get
            Return mAutoCompleteData
        End Get
    End Property
    Property SeparatePrinting As Boolean
        Set
            mSeparatePrinting = Value
        End Set
        Get
            Return mSeparatePrinting
        End Get
    End Property
    Property ZusatzAlt As String
        Set
            mZusatzAlt = Value
        End Set
        Get
            Return mZusatzAlt
        End Get
    End Property
    Property IndexAlt As Integer
        Set
            mIndexAlt = Value
        End Set
        Get
            Return mIndexAlt
        End Get
    End Property
    Property AllowDokumentation As Boolean
        Set
            mAllowDokumentation = Value
        End Set
        Get
            Return mAllowDokumentation
        End Get
    End Property
    Property AllowDuplex As Boolean
        Set
            mAllowDuplex = Value
        End Set
        Get
            Return mAllowDuplex
        End Get
    End Property
    Property EmbeddedAssi As String
        Set
            mEmbeddedAssi = Value
        End Set
        Get
            Return mEmbeddedAssi
        End Get
    End Property
    Property LineBelow As Boolean
        Set
            mLineBelow = Value
        End Set
        Get
            Return mLineBelow
        End Get
    End Property
    Property NextIsRight As Boolean
        Set
            mNextIsRight = Value
        End Set
        Get
            Return mNextIsRight
        End Get
    End Property
    Property Printtext As String
        Set
            mPrinttext = Value
        End Set
        Get
            Return mPrinttext
        End Get
    End Property
    Property ClassName As String
        Set
            mClassName = Value
        End Set
        Get
            Return mClassName
        End Get
    End Property
    Property ItemData As String
        Set
            mItemData = Value
        End Set
        Get
            Return mItemData
        End Get
    End Property


    ''' <summary>
    ''' Explicit values: UserDefined is -1, below NoAction. Because mBtnAction starts at 0, an unset
    ''' BtnAction reads as NoAction.
    ''' </summary>
    Enum eBtnAction
        UserDefined = -1
        NoAction = 0
        AddRecord = 1
        EditRecord = 2
        DeleteRecord = 3
    End Enum
    Property BtnAction As eBtnAction
        Set
            mBtnAction = Value
        End Set
        Get
            Return mBtnAction
        End Get
    End Property

    Property SplitterDistance As Integer
        Set
            mSplitterDistance = Value
        End Set
        Get
            Return mSplitterDistance
        End Get
    End Property

    Property InputFrom As String
        Set
            mInputFrom = Value
        End Set
        Get
            Return mInputFrom
        End Get
    End Property

    Property XMLPropertyName As String
        Set
            mXMLPropertyName = Value
        End Set
        Get
            Return mXMLPropertyName
        End Get
    End Property


    Property Ankreuzfrage As String
        Set
            mAnkreuzfrage = Value
        End Set
        Get
            Return mAnkreuzfrage
        End Get
    End Property
    Property Dokumentation As Boolean
        Set
            mDokumentation = Value
        End Set
        Get
            Return mDokumentation
        End Get
    End Property
    Property Duplex As Boolean
        Set
            mDuplex = Value
        End Set
        Get
            Return mDuplex
        End Get
    End Property
    ''' <summary>
    ''' Unlike the AssDataPrinter constructor, this setter accepts 0 or negative counts as they are.
    ''' </summary>
    Property AnzahlDrucke As Integer
        Set
            mAnzahlDrucke = Value
        End Set
        Get
            Return mAnzahlDrucke
        End Get
    End Property
    Property Schacht As Integer
        Set
            mSchacht = Value
        End Set
        Get
            Return mSchacht
        End Get
    End Property
    Property Druckername As String
        Set
            mDruckername = Value
        End Set
        Get
            Return mDruckername
        End Get
    End Property
    ''' <summary>
    ''' Stores any integer; no range is checked here.
    ''' </summary>
    Property Target As Integer
        Set
            mTarget = Value
        End Set
        Get
            Return mTarget
        End Get
    End Property
End Class
''' <summary>
''' The only class here with a constructor. It takes all six values and has no parameterless form,
''' so New AssDataPrinter() alone does not compile.
''' </summary>
Public Class AssDataPrinter
    Inherits AssData
    Private mDeviceName As String
    Private mSchacht As Integer
    Private mDuplex As Boolean
    Private mAnzahlDrucke As Integer
    Private mDokumentation As Boolean
    Private mSplitterdistance As Integer
    Public Sub New(ByVal DeviceName As String, ByVal Schacht As Integer, ByVal AnzahlDrucke As Integer, ByVal Duplex As Boolean, ByVal Dokumentation As Boolean,
                   ByVal Splitterdistance As Integer)
        MyBase.New()
        ' Runs after MyBase.New, so the ePrinter type set here overrides whatever the base
        ' constructor assigned to TypeOfControl.
        Me.TypeOfControl = assControlType.ePrinter
        ' The ByVal parameter is corrected before it is stored: 0 or -3 becomes 1, while 2 stays
        ' 2.
        If AnzahlDrucke < 1 Then AnzahlDrucke = 1
        mDeviceName = DeviceName
        mSchacht = Schacht
        mAnzahlDrucke = AnzahlDrucke
        mDuplex = Duplex
        mDokumentation = Dokumentation
        mSplitterdistance = Splitterdistance
    End Sub
    Property SplitterDistance As Integer
        Set
            mSplitterdistance = Value
        End Set
        Get
            Return mSplitterdistance
        End Get
    End Property
    Property Dokumentation As Boolean
        Set
            mDokumentation = Value
        End Set
        Get
            Return mDokumentation
        End Get
    End Property
    ''' <summary>
    ''' Assignments after construction bypass the constructor's correction, so setting 0 here stores
    ''' 0.
    ''' </summary>
    Property AnzahlDrucke As Integer
        Set
            mAnzahlDrucke = Value
        End Set
        Get
            Return mAnzahlDrucke
        End Get
    End Property
    Property Duplex As Boolean
        Set
            mDuplex = Value
        End Set
        Get
            Return mDuplex
        End Get
    End Property
    Property Schacht As Integer
        Set
            mSchacht = Value
        End Set
        Get
            Return mSchacht
        End Get
    End Property
    ''' <summary>
    ''' Stored as given; Nothing or an empty name is not rejected.
    ''' </summary>
    Property DeviceName As String
        Set
            mDeviceName = Value
        End Set
        Get
            Return mDeviceName
        End Get
    End Property
End Class
