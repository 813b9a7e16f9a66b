''' <summary>
''' Auflistung von Printer und PrintTry
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class WsPrinter
        Inherits WsUserControl
        Implements iAssiControl

#Region "Members"

        Const DC_BINNAMES As Integer = 12
        Const DC_BINS = &H6

        ''' <summary>
        ''' Backing value for the number of prints; the constructor starts it at 1.
        ''' TxtAnzahlDrucke_TextChanged keeps it in step with the text box, and BuildResult forces
        ''' it back to 1 while the box is hidden.
        ''' </summary>
        Private mAnzahlDrucke As Integer
        ''' <summary>
        ''' Holds the full printer name, never the shortened list text. When it is empty, the
        ''' DeviceName getter reports Druck.DefaultPrinterName instead.
        ''' </summary>
        Private mDeviceName As String
        Private mDuplex As Boolean
        Private mPreview As Boolean
        Private mPrinterTrayName As String
        Private mPrintPDF As Boolean
        Private mResult As String
        ''' <summary>
        ''' Holds the RawKind of the chosen paper source. SetPaperBin compares it with each tray
        ''' item's Wert, and LstPrinterTrays_SelectedIndexChanged writes it back.
        ''' </summary>
        Private mSchacht As Integer
        Private mShortDeviceName As Boolean
        Private mShowPreview As Boolean
        ''' <summary>
        ''' A value above 0 means a fixed pixel split set by the user or a caller. While it is set,
        ''' SetSplitterDistance leaves the splitter alone on resize and orientation changes.
        ''' </summary>
        Private mSplitterDistance As Integer
        ''' <summary>
        ''' Fraction of the container used for the proportional split; it starts at 0.5.
        ''' </summary>
        Private mSplitterPercent As Double

#End Region

#Region "Events & Delegates"

        Public Event DeviceNameDisplayChanged(sender As Object, e As EventArgs)
        Public Event SplitContainerOrientationChanged(sender As Object, e As clsWSPrinterEventArgs)

#End Region

        Public Sub New()
            mAnzahlDrucke = 1
            mSplitterDistance = 0
            mSplitterPercent = 0.5
            InitializeComponent()
        End Sub

#Region "Properties"

        ''' <summary>
        ''' The setter writes the text box. Its TextChanged handler then parses the text back into
        ''' mAnzahlDrucke.
        ''' </summary>
        Public Property AnzahlDrucke As Integer
            Get
                Return mAnzahlDrucke
            End Get
            Set(value As Integer)
                mAnzahlDrucke = value
                txtAnzahlDrucke.Text = CStr(mAnzahlDrucke)
            End Set
        End Property

        Public ReadOnly Property Control As System.Windows.Forms.Control Implements iAssiControl.Control
            Get
                Return Me
            End Get
        End Property
        <ComponentModel.Browsable(True), ComponentModel.Category("Daten")>
        Public Property DeviceName As String
            Get
                ' Len treats Nothing as length 0, so an unset name and an empty name both yield
                ' the default printer name.
                Return If(Len(mDeviceName) = 0, Druck.DefaultPrinterName, mDeviceName)
            End Get
            Set(ByVal value As String)
                If value Is Nothing AndAlso Len(value) = 0 Then
                    mDeviceName = Druck.DefaultPrinterName
                Else
                    Dim exist As Boolean
                    ' Only names that match an installed printer are kept. For example, setting a
                    ' name that is not installed stores Druck.DefaultPrinterName instead.
                    For Each s As String In Printing.PrinterSettings.InstalledPrinters()
                        If s = value Then
                            exist = True
                            Exit For
                        End If
                    Next
                    mDeviceName = If(exist, value, Druck.DefaultPrinterName)
                End If
                Dim index As Integer
                ' The list holds display names, so the stored name is converted with ListName
                ' before comparing. With ShortDeviceName on, "\\srv\P1" is listed as "...\\P1".
                If lstPrinters.Items.Count > 0 AndAlso Len(mDeviceName) > 0 Then
                    index = -1
                    For Each item As String In lstPrinters.Items
                        If item = ListName(mDeviceName) Then
                            index = lstPrinters.Items.IndexOf(item)
                        End If
                    Next
                    ' If the printer is not in the list, the default printer is searched for the
                    ' same way.
                    If index = -1 Then
                        mDeviceName = Druck.DefaultPrinterName
                        For Each item As String In lstPrinters.Items
                            If item = ListName(mDeviceName) Then
                                index = lstPrinters.Items.IndexOf(item)
                            End If
                        Next
                    End If
                    If index > -1 AndAlso index <= lstPrinters.Items.Count Then
                        ' A selection change raises LstPrinters_SelectedIndexChanged. That handler
                        ' resolves the full name into mDeviceName and reloads the tray list.
                        lstPrinters.SetSelected(index, True)
                    End If
                End If

            End Set
        End Property

        Public Property Duplex As Boolean
            Get
                Return mDuplex
            End Get
            Set(value As Boolean)
                mDuplex = value
                cbDuplex.Checked = mDuplex
            End Set
        End Property

        Public ReadOnly Property HasText As Boolean Implements iAssiControl.HasText
            Get
                Return False
            End Get
        End Property

        <ComponentModel.Browsable(True), ComponentModel.Category("Layout"), ComponentModel.Description("Gibt an, wie die Listen angeordnet werden. Die Ausrichtung bezieht sich auf den Trenner.")>
        Public Property Orientation As Orientation
            Get
                ' The orientation lives only in the SplitContainer. The setter raises
                ' SplitContainerOrientationChanged, which ChangeOrientation handles by reapplying
                ' the split.
                Return SplitContainer.Orientation
            End Get
            Set(ByVal value As Orientation)
                SplitContainer.Orientation = value
                RaiseEvent SplitContainerOrientationChanged(Me, New clsWSPrinterEventArgs(value))
            End Set
        End Property

        Public Property Preview As Boolean
            Get
                Return mPreview
            End Get
            Set(value As Boolean)
                mPreview = value
            End Set
        End Property
        <ComponentModel.Browsable(True), ComponentModel.Category("Daten")>
        Public Property PrinterTrayName As String
            Get
                Return mPrinterTrayName
            End Get
            Set(ByVal value As String)
                mPrinterTrayName = value
            End Set
        End Property

        Public Property PrintPDF As Boolean
            Get
                Return mPrintPDF
            End Get
            Set(value As Boolean)
                mPrintPDF = value
                cbPDFPrint.Checked = mPrintPDF
            End Set
        End Property
        Public Property Result As String
            Get
                Return mResult
            End Get
            Set(value As String)
                mResult = value
            End Set
        End Property
        Public Property Schacht As Integer
            Get
                ' Without loaded trays the stored value is reset, so the getter reports 0.
                If lstPrinterTrays.Items.Count = 0 Then
                    mSchacht = 0
                End If
                Return mSchacht
            End Get
            Set(ByVal value As Integer)
                ' Selecting the matching tray only works if the trays of the current printer are
                ' already listed.
                mSchacht = value
                SetPaperBin()
            End Set
        End Property
        <ComponentModel.Browsable(True), ComponentModel.Category("Verhalten"), ComponentModel.Description("Gibt an, ob die Kurzschreibweise bei Netzwerkdruckern angewendet werden soll")>
        Public Property ShortDeviceName As Boolean
            Get
                Return mShortDeviceName
            End Get
            Set(value As Boolean)
                mShortDeviceName = value
                ' DeviceNameDisplayChanged is handled by FillPrinterList, which rebuilds the list
                ' in the new display form and reselects the current printer.
                RaiseEvent DeviceNameDisplayChanged(Me, EventArgs.Empty)
            End Set
        End Property
        <ComponentModel.Browsable(True), ComponentModel.Category("Layout"), ComponentModel.Description("Gibt an, ob die Anzahl der Drucke angezeigt werden sollen")>
        Public Property ShowAnzahl As Boolean
            Get
                Return txtAnzahlDrucke.Visible
            End Get
            Set(value As Boolean)
                txtAnzahlDrucke.Visible = value
            End Set
        End Property
        <ComponentModel.Browsable(True), ComponentModel.Category("Layout"), ComponentModel.Description("Gibt an, ob die Duplex-Eigenschaft angezeigt werden soll")>
        Public Property ShowDuplex As Boolean
            Get
                Return cbDuplex.Visible
            End Get
            Set(value As Boolean)
                Dim p As Padding = cbDuplex.Margin
                ' The left margin copies the right margin while the count box is visible;
                ' otherwise it is 0 so the check box starts at the left edge.
                cbDuplex.Margin = New Padding(If(txtAnzahlDrucke.Visible, p.Right, 0), p.Top, p.Right, p.Bottom)
                cbDuplex.Visible = value
            End Set
        End Property
        <ComponentModel.Browsable(True), ComponentModel.Category("Layout"), ComponentModel.Description("Gibt an, ob die PDFPrint-Eigenschaft angezeigt werden soll")>
        Public Property ShowPDFPrint As Boolean
            Get
                Return cbPDFPrint.Visible
            End Get
            Set(value As Boolean)
                cbPDFPrint.Visible = value
            End Set
        End Property

        Public Property ShowPreview As Boolean
            Get
                Return mShowPreview
            End Get
            Set(value As Boolean)
                mShowPreview = value
            End Set
        End Property
        Public Property SplitterDistance As Integer
            Get
                ' Reads the live distance and refreshes the fraction. Any read therefore also
                ' locks in a fixed split, because mSplitterDistance becomes the current value.
                mSplitterDistance = SplitContainer.SplitterDistance
                mSplitterPercent = mSplitterDistance / SplitContainer.Width
                Return mSplitterDistance
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then
                    mSplitterDistance = value
                    mSplitterPercent = mSplitterDistance / SplitContainer.Width
                    ' If the SplitContainer rejects the value, the error is ignored and the fields
                    ' keep the requested value anyway.
                    On Error Resume Next
                    SplitContainer.SplitterDistance = value
                    On Error GoTo 0
                End If
            End Set
        End Property

        Public Property TitleWidthAnzahlDrucke As Integer
            Get
                Return txtAnzahlDrucke.TitleWidth
            End Get
            Set(value As Integer)
                txtAnzahlDrucke.TitleWidth = value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Copies the visible state into the fields. PDF and duplex count only while their check
        ''' boxes are shown, and the print count falls back to 1 when its box is hidden; Schacht
        ''' reads 0 when no trays are listed.
        ''' </summary>
        Public Sub BuildResult() Implements iAssiControl.BuildResult
            mDeviceName = DeviceName
            mSchacht = Schacht
            mPrintPDF = ShowPDFPrint AndAlso PrintPDF
            mDuplex = ShowDuplex AndAlso Duplex
            mAnzahlDrucke = If(ShowAnzahl, AnzahlDrucke, 1)
        End Sub

        ''' <summary>
        ''' DeviceName is applied first because selecting the printer clears and reloads the tray
        ''' list. Only after that can Schacht find its tray. The remaining setters push their values
        ''' into controls whose change handlers write the fields again.
        ''' </summary>
        Public Sub SetResult() Implements iAssiControl.SetResult
            DeviceName = mDeviceName
            Schacht = mSchacht
            AnzahlDrucke = If(ShowAnzahl, mAnzahlDrucke, 1)
            Duplex = ShowDuplex AndAlso mDuplex
            PrintPDF = ShowPDFPrint AndAlso mPrintPDF
        End Sub

#End Region

#Region "Privates"

        Private Sub CbDuplex_CheckedChanged(sender As Object, e As EventArgs) Handles cbDuplex.CheckedChanged
            mDuplex = cbDuplex.Checked
        End Sub

        Private Sub CbPDFPrint_CheckedChanged(sender As Object, e As EventArgs) Handles cbPDFPrint.CheckedChanged
            mPrintPDF = cbPDFPrint.Checked
        End Sub

        ''' <summary>
        ''' Besides setting the orientation, this reapplies the proportional split, which happens
        ''' only while no fixed distance is stored.
        ''' </summary>
        Private Sub ChangeOrientation(sender As Object, e As clsWSPrinterEventArgs) Handles Me.SplitContainerOrientationChanged
            SplitContainer.Orientation = e.Orientation
            SetSplitterDistance()
        End Sub

        ''' <summary>
        ''' Runs on Load and whenever ShortDeviceName changes. Every installed printer is listed
        ''' under its ListName form.
        ''' </summary>
        Private Sub FillPrinterList() Handles Me.DeviceNameDisplayChanged
            SuspendLayout()
            lstPrinters.Items.Clear()
            For Each s As String In Printing.PrinterSettings.InstalledPrinters()
                lstPrinters.Items.Add(ListName(s))
            Next

            If Len(mDeviceName) > 0 Then
            Else
                mDeviceName = Druck.DefaultPrinterName
            End If
            ' Going through the DeviceName setter checks the name against the installed printers
            ' and selects its list entry.
            DeviceName = mDeviceName

            ResumeLayout()

        End Sub

        ''' <summary>
        ''' Appends one wsListItem per paper source, holding the source name and its RawKind; the
        ''' caller must clear the list first. It returns Count - 1, which is 0 both for one tray and
        ''' for none.
        ''' </summary>
        Private Function GetPaperBins(ByVal deviceName As String, ByVal list As ListBox) As Integer
            Dim max As Integer  'Anzahl Schächte
            Dim myPrinterSettings As New System.Drawing.Printing.PrinterSettings
            If list Is Nothing Then Return Nothing
            SuspendLayout()
            ' PaperSources is read for the printer named here, not for the system default.
            myPrinterSettings.PrinterName = deviceName
            On Error Resume Next
            With myPrinterSettings.PaperSources
                On Error GoTo 0
                If .Count = 0 Then
                Else
                    max = .Count - 1
                    For i As Integer = 0 To max
                        With .Item(i)
                            list.Items.Add(New wsListItem(.SourceName, .RawKind))
                        End With
                    Next
                End If
            End With
            ResumeLayout()
            Return max
        End Function
        ''' <summary>
        ''' Keeps only the part from the last backslash on. For example, "\\srv\P1" gives "..."
        ''' &amp; "\" &amp; "\P1" = "...\\P1", and local names are returned unchanged.
        ''' </summary>
        Private Function GetShortDeviceName(ByVal deviceName As String) As String
            Dim res As String = deviceName
            If deviceName.StartsWith("\\") Then
                res = "..." & "\" & deviceName.Substring(deviceName.LastIndexOf("\"))
            End If
            Return res
        End Function

        Private Function ListName(ByVal deviceName As String) As String
            Return If(mShortDeviceName, GetShortDeviceName(deviceName), deviceName)
        End Function

        ''' <summary>
        ''' Reverses ListName by rebuilding the display name of each installed printer. The first
        ''' match wins, so two network printers with the same share name resolve to the first one.
        ''' Without a match, the input is returned as is.
        ''' </summary>
        Private Function PrinterFromListName(ByVal name As String) As String
            For Each s As String In Printing.PrinterSettings.InstalledPrinters()
                If ListName(s) = name Then Return s
            Next
            Return name
        End Function

        Private Sub LstPrinters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPrinters.SelectedIndexChanged
            Dim p As New clsPrintFunctions
            ' The tray list is cleared before the null check, so a cleared selection also leaves
            ' no trays.
            lstPrinterTrays.Items.Clear()
            If lstPrinters.SelectedItem Is Nothing Then Exit Sub
            mDeviceName = PrinterFromListName(lstPrinters.SelectedItem.ToString)
            ' GetPaperBins returns the index of the last tray, not the count, so the filled list
            ' is checked instead. A tray is preselected whenever the printer has at least one.
            GetPaperBins(mDeviceName, lstPrinterTrays)
            If lstPrinterTrays.Items.Count > 0 Then
                SetPaperBin()
            End If
            Refresh()
        End Sub
        Private Sub LstPrinterTrays_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPrinterTrays.SelectedIndexChanged
            ' Wert carries the RawKind stored by GetPaperBins.
            Dim item As wsListItem = lstPrinterTrays.SelectedItem
            If Not item Is Nothing Then
                mSchacht = item.Wert
                mPrinterTrayName = item.ItemName
            End If
        End Sub

        ''' <summary>
        ''' Selects the first tray whose Wert equals mSchacht. If no tray matches, the current
        ''' selection is left as it is.
        ''' </summary>
        Private Sub SetPaperBin()
            Dim lstItem As wsListItem
            Dim i As Integer
            Dim index As Integer = 0
            With lstPrinterTrays
                index = -1
                If .Items.Count > 0 Then
                    For i = 0 To .Items.Count - 1
                        lstItem = .Items(i)
                        If lstItem.Wert = mSchacht Then
                            index = i
                            Exit For
                        End If
                    Next i
                    If index > -1 AndAlso index <= .Items.Count Then
                        .SetSelected(index, True)
                    End If
                End If
            End With

        End Sub
        Private Sub SetSplitterDistance()
            ' A fixed pixel distance takes precedence over the stored fraction.
            If mSplitterDistance > 0 Then Exit Sub
            SetSplitterDistance(mSplitterPercent)
        End Sub

        ''' <summary>
        ''' The distance is a fraction of the container. Height is used for horizontal orientation
        ''' and Width for vertical; for example, a Width of 400 at 0.5 gives 200. Results below
        ''' Panel1MinSize are skipped.
        ''' </summary>
        Private Sub SetSplitterDistance(distance As Double)
            If mSplitterDistance > 0 Then Exit Sub
            Select Case SplitContainer.Orientation
                Case System.Windows.Forms.Orientation.Horizontal
                    If CInt(SplitContainer.Height * distance) < SplitContainer.Panel1MinSize Then Exit Sub
                    SplitContainer.SplitterDistance = CInt(SplitContainer.Height * distance)
                Case System.Windows.Forms.Orientation.Vertical
                    If CInt(SplitContainer.Width * distance) < SplitContainer.Panel1MinSize Then Exit Sub
                    SplitContainer.SplitterDistance = CInt(SplitContainer.Width * distance)
            End Select
            ' The moved event stores the applied value; the proportional split stays in effect.
            mSplitterDistance = 0
            mSplitterPercent = distance
        End Sub
        Private Sub SplitContainer_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer.SplitterMoved
            ' Storing a positive distance here switches off the proportional split for later
            ' resizes. The fraction is always taken against Width.
            mSplitterDistance = SplitContainer.SplitterDistance
            mSplitterPercent = mSplitterDistance / SplitContainer.Width
        End Sub

        Private Sub TxtAnzahlDrucke_TextChanged(sender As Object, e As EventArgs) Handles txtAnzahlDrucke.TextChanged
            ' Converts the typed text through clsRtm.IntVal, so the field follows every keystroke.
            mAnzahlDrucke = clsRtm.IntVal(txtAnzahlDrucke.Text)
        End Sub

        Private Sub WsPrinter_FontChanged(sender As Object, e As EventArgs) Handles Me.FontChanged
        End Sub
        Private Sub WsPrinter_Load(sender As Object, e As EventArgs) Handles Me.Load
            ' The splitter is placed before the printer list is filled. Filling the list selects
            ' the printer and, through the selection handler, loads its trays.
            SetSplitterDistance()
            FillPrinterList()
            cbDuplex.Visible = ShowDuplex
            cbPDFPrint.Visible = ShowPDFPrint
        End Sub
        Private Sub WsPrinter_Resize(sender As Object, e As EventArgs) Handles Me.Resize
            ' Resizing keeps the proportional split only while no fixed distance is stored.
            SetSplitterDistance()
        End Sub

#End Region

    End Class
