''' <summary>
''' Ein Element der Seite im wsWebBrowser. Es hält nur den JavaScript-Ausdruck, der das Element findet;
''' jeder Zugriff wertet ihn im Browser neu aus. Ein Wert, den das Script nicht liefert, ist ein Leerstring.
''' </summary>
Public Class wsHTMLElement

    Private ReadOnly mBrowser As wsWebBrowser
    Private mAusdruck As String = "null"

    Public Sub New(Browser As wsWebBrowser)
        mBrowser = Browser
    End Sub

    ''' <summary>Das Element mit der ID (oder bei einer Textsuche nur der gefundene Text als Kennung).</summary>
    Public Sub New(ID As String, Browser As wsWebBrowser)
        Me.New(Browser)
        mAusdruck = "document.getElementById(" & JS(ID) & ")"
    End Sub

    Private Shared Function JS(Text As String) As String
        Return "'" & Replace(Replace(Text, "\", "\\"), "'", "\'") & "'"
    End Function

    Private Function Init(Ausdruck As String) As Boolean
        mAusdruck = Ausdruck
        Return Exists()
    End Function

    Public Function InitElementByTagName(TagName As String, Index As Integer) As Boolean
        Return Init("document.getElementsByTagName(" & JS(TagName) & ")[" & Index & "]")
    End Function

    Public Function InitElementByClassName(ClassName As String, Index As Integer) As Boolean
        Return Init("document.getElementsByClassName(" & JS(ClassName) & ")[" & Index & "]")
    End Function

    Public Function InitLinkElement(Index As Integer) As Boolean
        Return Init("document.links[" & Index & "]")
    End Function

    ''' <summary>
    ''' Der erste Button im Container ("document" oder die ID eines Elements), dessen Titel, Text oder Wert
    ''' den Titel enthält (ohne Rücksicht auf Groß- und Kleinschreibung).
    ''' </summary>
    Public Function InitButtonElement(Title As String, Container As String) As Boolean
        Dim c As String = If(Container = "document", "document", "document.getElementById(" & JS(Container) & ")")
        Return Init("(function(){var c=" & c & ";if(!c)return null;var b=c.querySelectorAll('button,input[type=button],input[type=submit]');" &
                    "for(var i=0;i<b.length;i++){var t=[b[i].title,b[i].innerText,b[i].value].join('|').toUpperCase();" &
                    "if(t.indexOf(" & JS(UCase(Title)) & ")>=0)return b[i];}return null;})()")
    End Function

    Public Function Exists() As Boolean
        Dim Response As CefSharp.JavascriptResponse = mBrowser.EvaluateScript("(" & mAusdruck & ")!=null")
        Return Response IsNot Nothing AndAlso Response.Success AndAlso CBool(Response.Result)
    End Function

    ''' <summary>
    ''' Wert des Ausdrucks hinter dem Element, z.B. ".cells[%1].innerText"; %1 wird durch Argument ersetzt.
    ''' </summary>
    Public Function PropertyName(Eigenschaft As String, Optional Argument As Object = Nothing) As String
        Return mBrowser.GetText("(" & mAusdruck & ")" & Replace(Eigenschaft, "%1", CStr(Argument)))
    End Function

    Public Function GetSubElement(Pfad As String) As wsHTMLElement
        Dim Element As New wsHTMLElement(mBrowser)
        Return If(Element.Init("(" & mAusdruck & ")" & Pfad), Element, Nothing)
    End Function

    Public Function GetSubElementByTagName(TagName As String, Index As Integer) As wsHTMLElement
        Return GetSubElement(".getElementsByTagName(" & JS(TagName) & ")[" & Index & "]")
    End Function

    ''' <summary>Mit Mausereignisse werden mouseover, mousedown und mouseup vor dem click ausgelöst.</summary>
    Public Sub Click(Optional MitMausereignissen As Boolean = False)
        If MitMausereignissen Then
            mBrowser.ExecuteJavaScript("(function(){var el=" & mAusdruck & ";['mouseover','mousedown','mouseup','click'].forEach(function(n)" &
                                       "{var e=document.createEvent('MouseEvents');e.initEvent(n,true,true);el.dispatchEvent(e);});})();")
        Else
            mBrowser.ExecuteJavaScript("(" & mAusdruck & ").click();")
        End If
    End Sub

    Public Sub Focus()
        mBrowser.ExecuteJavaScript("(" & mAusdruck & ").focus();")
    End Sub

    ''' <summary>Setzt den Wert eines Eingabefelds und meldet ihn der Seite wie eine Eingabe (input, change).</summary>
    Public WriteOnly Property Value As String
        Set(Wert As String)
            mBrowser.ExecuteJavaScript("(function(){var el=" & mAusdruck & ";el.value=" & JS(Wert) & ";['input','change'].forEach(function(n)" &
                                       "{el.dispatchEvent(new Event(n,{bubbles:true}));});})();")
        End Set
    End Property

    Public ReadOnly Property RowsCount As Integer
        Get
            Return CInt(Val(PropertyName(".rows.length")))
        End Get
    End Property

    Public ReadOnly Property textContent As String
        Get
            Return PropertyName(".textContent")
        End Get
    End Property

    Public ReadOnly Property outerText As String
        Get
            Return PropertyName(".outerText")
        End Get
    End Property

    Public ReadOnly Property innerText As String
        Get
            Return PropertyName(".innerText")
        End Get
    End Property

    Public ReadOnly Property innerHTML As String
        Get
            Return PropertyName(".innerHTML")
        End Get
    End Property

    Public ReadOnly Property href As String
        Get
            Return PropertyName(".href")
        End Get
    End Property

    Public ReadOnly Property id As String
        Get
            Return PropertyName(".id")
        End Get
    End Property

    Public ReadOnly Property Target As String
        Get
            Return PropertyName(".target")
        End Get
    End Property

End Class
