' Exposes the wizard form's settings and gives a numeric view of its generated input controls. The
' indexed default Value looks up an element in mData, finds its control and turns that control's
' state into a Double according to the element's control type. Wert gets named values through the
' GetValue event or from the owning form. Several setters only store a backing field, while
' TitleHeight, UseTabstrip, SymbolSize and Symbol also change the display, some of them only once
' the form is loaded.
Partial Public Class frmWSAssistent
    Inherits WSFormUC

#Region "Deklarationen"

    Private WithEvents mCalendar As wsCalendar

#End Region

#Region "Properties"

    Public ReadOnly Property ThisIsHelp As Integer
        Get
            Return mThisIsHelp
        End Get
    End Property

    Public Property AutoTitleWidth As Boolean = True

    Public ReadOnly Property ContainerRectangle As Rectangle
        Get
            Return picControls.ClientRectangle
        End Get
    End Property
    Public Property TitleHeight As Integer
        Get
            ' A zero backing field counts as unset, so the first read stores and returns
            ' THISTITLEHEIGHT.
            If mTitleHeight = 0 Then
                mTitleHeight = THISTITLEHEIGHT
            End If
            Return mTitleHeight
        End Get
        Set(value As Integer)
            ' When mZeigTitel is False the new height is discarded and no relayout happens.
            If mZeigTitel Then
                mTitleHeight = value
                Adjust()
            End If
        End Set
    End Property

    Public Property TabsRightSized As Boolean
        Get
            Return mTabsRightSized
        End Get
        Set(value As Boolean)
            mTabsRightSized = value
        End Set
    End Property
    Public Property StepsBackcolor As Color
        Get
            Return mStepsBackcolor
        End Get
        Set(value As Color)
            mStepsBackcolor = value
        End Set
    End Property
    Public Property StartPage As Integer
        Get
            Return mStartPage
        End Get
        Set(value As Integer)
            mStartPage = value
        End Set
    End Property

    Public Property ShieldedReady As Boolean
        Get
            Return mShieldedReady
        End Get
        Set(value As Boolean)
            mShieldedReady = value
        End Set
    End Property
    Public Property LastPageIsReport As Boolean
        Get
            Return mLastPageIsReport
        End Get
        Set(value As Boolean)
            mLastPageIsReport = value
        End Set
    End Property

    Default Public Overloads Property Value(Index As Integer) As Double
        Get
            Dim zWert As Double

            Dim zStep As Integer

            Dim zCtl As Control = Nothing

            ' Indexes are 1-based from 1 to mElemente; an out-of-range index, an empty slot or a
            ' control that FindControl cannot find all return 0.
            If Index >= 1 AndAlso Index <= mElemente AndAlso Not mData(Index) Is Nothing Then
                With mData(Index)
                    zCtl = FindControl(.HashCode, False)

                    If Not zCtl Is Nothing Then
                        Select Case .TypeOfControl
                            Case Declarations.assControlType.eEditField, Declarations.assControlType.eUniText
                                zWert = clsRtm.WSVal(zCtl.Text)
                            Case Declarations.assControlType.eDatengrid
                                zWert = DirectCast(zCtl, wsGrid).Record.DB.AktSatzNr
                            Case Declarations.assControlType.eChkBox
                                ' In VB, True converts to -1, so Abs gives 1 for checked and 0 for
                                ' unchecked.
                                zWert = Math.Abs(CDbl(DirectCast(zCtl, CheckBox).Checked))
                            Case Declarations.assControlType.eOptionButton
                                ' The group's radio buttons are expected to follow zCtl in
                                ' mControls. The result is the 1-based position of the checked
                                ' one, e.g. OptVon=2 and OptBis=4 check three buttons, and a
                                ' checked second button gives 2. No checked button or a negative
                                ' OptVon gives 0.
                                If Not .OptVon < 0 Then
                                    For zStep = 1 To .OptBis + 1 - .OptVon
                                        If DirectCast(mControls(mControls.IndexOf(zCtl) + zStep - 1), RadioButton).Checked Then
                                            zWert = zStep
                                            Exit For
                                        End If
                                    Next
                                End If

                            Case Declarations.assControlType.eComboBox, Declarations.assControlType.eComboEdit
                                ' Adding 1 maps "nothing selected" (-1) to 0 and the first item to
                                ' 1.
                                zWert = DirectCast(zCtl, ComboBox).SelectedIndex + 1
                            Case Declarations.assControlType.eLink
                                'only WSParamTextLink
                                zWert = CInt(zCtl.ForeColor = System.Drawing.Color.FromKnownColor(KnownColor.Violet))
                            Case Declarations.assControlType.eListBox, Declarations.assControlType.eListChecked
                                zWert = DirectCast(zCtl, ListBox).SelectedIndex + 1
                            Case Declarations.assControlType.ePrinter
                                zWert = DirectCast(zCtl, WsPrinter).Schacht
                            Case Declarations.assControlType.eKalender
                                zWert = DirectCast(zCtl, wsCalendar).JulianDay
                            Case Else
                                'kann nicht
                        End Select
                    End If
                End With
            End If

            Return zWert

        End Get

        Set(value As Double)
            ' The setter formats the number with the element's Decimals and writes it through
            ' Text(Index). Unlike the getter, it does not check the index range first.
            Text(Index) = clsRtm.WSStr(value, mData(Index).Decimals, False, False)
        End Set
    End Property

    Public Overloads ReadOnly Property Wert(ValType As String) As Double
        Get
            Dim zWert As Double

            ' Without an owner the value is requested through the GetValue event; otherwise it
            ' comes from the owner, which is cast to WSForm.
            If Owner Is Nothing Then

                RaiseEvent GetValue(ValType, zWert)

            Else
                ' Errors from the cast or the owner's lookup are ignored, so the result stays 0.
                On Error Resume Next
                zWert = DirectCast(Owner, WSForm).Wert(ValType)
                On Error GoTo 0

            End If

            Return zWert

        End Get
    End Property

    Public Property UseTabstrip As Boolean
        Get
            Return mUseTabstrip
        End Get
        Set(value As Boolean)

            ' An unchanged value returns early, so controls are not removed and re-added for
            ' nothing.
            If value = mUseTabstrip Then
                Return
            End If


            mUseTabstrip = value

            ' tabSteps and picControls take turns in cell (1,1) of tblPanel; one is removed before
            ' the other is added.
            If mUseTabstrip Then
                tblPanel.Controls.Remove(picControls)
                tblPanel.Controls.Add(tabSteps, 1, 1)
            Else
                tblPanel.Controls.Remove(tabSteps)
                tblPanel.Controls.Add(picControls, 1, 1)
            End If

            ' The resize handler is called directly to lay out the newly placed content, but only
            ' on a loaded, visible form.
            If mLoaded Then
                If Me.Visible Then

                    frmWSAssistent_Resize(Nothing, New EventArgs)

                End If
            End If

        End Set
    End Property

    Public Property SymbolSize As wsIcons.eIconSizes
        Get
            Return mSymbolSize
        End Get
        Set(value As wsIcons.eIconSizes)

            If value = mSymbolSize Then
                Return
            End If

            mSymbolSize = value

            ' The image is reloaded only when a symbol is set. It is cleared first, so a failed
            ' load leaves no image at the old size.
            If mSymbol > 0 Then
                picBox.Image = Nothing
                On Error Resume Next
                picBox.Image = wsIcons.GetImageIcon(mSymbol, mSymbolSize)
                On Error GoTo 0
            End If

        End Set
    End Property

    Public Property Symbol As wsIcons.eIcons

        Get
            Return mSymbol
        End Get
        Set(value As wsIcons.eIcons)
            mSymbol = value
            ' Before loading, only the field is stored. Once loaded, the window icon is always 16
            ' pixels, the picture uses SymbolSize, and load errors are ignored.
            If mLoaded Then
                On Error Resume Next
                Me.Icon = wsIcons.GetIcon(value, wsIcons.eIconSizes.X16)
                picBox.Image = wsIcons.GetImageIcon(value, mSymbolSize)
                On Error GoTo 0

            End If


        End Set
    End Property

#End Region

End Class
