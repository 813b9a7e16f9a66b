Option Strict On
Option Explicit On

Imports System.Drawing

Namespace My.Resources

    ''' <summary>
    ''' The project's resources: the strings of My\Resources.resx, and the files under
    ''' My\Resources (KeyWS.dat and the images), embedded in the assembly as they are.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Workshop.WSRtmNet.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property DialogCollectionCannotHaveDuplicateNames() As String
            Get
                Return ResourceManager.GetString("DialogCollectionCannotHaveDuplicateNames", Culture)
            End Get
        End Property

        Friend ReadOnly Property DialogCollectionControlAlreadyHosted() As String
            Get
                Return ResourceManager.GetString("DialogCollectionControlAlreadyHosted", Culture)
            End Get
        End Property

        Friend ReadOnly Property DialogCollectionControlNameNull() As String
            Get
                Return ResourceManager.GetString("DialogCollectionControlNameNull", Culture)
            End Get
        End Property

        Friend ReadOnly Property DialogCollectionModifyShowingDialog() As String
            Get
                Return ResourceManager.GetString("DialogCollectionModifyShowingDialog", Culture)
            End Get
        End Property

        Friend ReadOnly Property DialogControlNameCannotBeEmpty() As String
            Get
                Return ResourceManager.GetString("DialogControlNameCannotBeEmpty", Culture)
            End Get
        End Property

        Friend ReadOnly Property DialogControlsCannotBeRenamed() As String
            Get
                Return ResourceManager.GetString("DialogControlsCannotBeRenamed", Culture)
            End Get
        End Property

        ''' <summary>
        ''' KeyWS.dat: the 256-byte table with which clsRtm.Schluessel scrambles the data files.
        ''' </summary>
        Friend ReadOnly Property Keyws() As Byte()
            Get
                Using S As Global.System.IO.Stream = FileStream("KeyWS.dat"), M As New Global.System.IO.MemoryStream
                    S.CopyTo(M)
                    Return M.ToArray
                End Using
            End Get
        End Property

        ''' <summary>
        ''' The picture above the text of frmBeenden (a blank placeholder).
        ''' </summary>
        Friend ReadOnly Property WSLogo() As Bitmap
            Get
                Return New Bitmap(FileStream("WSLogo.png"))
            End Get
        End Property

        ''' <summary>
        ''' The background of frmSplash (a blank placeholder).
        ''' </summary>
        Friend ReadOnly Property Splash() As Bitmap
            Get
                Return New Bitmap(FileStream("Splash.png"))
            End Get
        End Property

        ''' <summary>
        ''' The icon of frmMain's PrintPreviewDialog (a blank placeholder).
        ''' </summary>
        Friend ReadOnly Property PrintPreview() As Icon
            Get
                Return New Icon(FileStream("PrintPreview.ico"))
            End Get
        End Property

        ''' <summary>
        ''' The five 16x16 pictures of wsTreeView's image list side by side, in its SetKeyName order
        ''' (blank placeholders).
        ''' </summary>
        Friend ReadOnly Property wsTreeView() As Bitmap
            Get
                Return New Bitmap(FileStream("wsTreeView.png"))
            End Get
        End Property

        ''' <summary>
        ''' A blank 16x16 picture for designer images that the code replaces or does not show.
        ''' </summary>
        Friend ReadOnly Property Leer16() As Bitmap
            Get
                Return New Bitmap(FileStream("Leer16.png"))
            End Get
        End Property

        Private Function FileStream(ByVal Name As String) As Global.System.IO.Stream
            Return GetType(Resources).Assembly.GetManifestResourceStream("Workshop.WSRtmNet." & Name)
        End Function
    End Module
End Namespace
