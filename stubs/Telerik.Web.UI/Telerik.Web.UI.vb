' Stand-in for Telerik's commercial ASP.NET AJAX controls (assembly and namespace Telerik.Web.UI), which no
' registry here serves. It holds only what multiplecredentials.aspx uses, built on plain ASP.NET controls:
' postbacks are full ones, and the combo box is an HTML <select>.

Public Class RadScriptManager
    Inherits ScriptManager
End Class

Public Class RadAjaxPanel
    Inherits Panel
End Class

Public Class RadCodeBlock
    Inherits Control
End Class

Public Class RadAjaxManager
    Inherits Control

    Public Property AsyncPostBackTimeout As Integer

    Public Sub Alert(ByVal message As String)
        ScriptManager.RegisterStartupScript(Page, GetType(RadAjaxManager), "Alert", "alert('" + HttpUtility.JavaScriptStringEncode(message) + "');", True)
    End Sub
End Class

<Serializable>
Public Class RadComboBoxItem
    Public Property Text As String
    Public Property Value As String = ""
    Public Property Selected As Boolean
    Public Property ImageUrl As String
    Public ReadOnly Property Attributes As New Dictionary(Of String, String)
End Class

''' <summary>
''' This class carries no data here, whereas Telerik's arguments expose the new and old Text and
''' Value of the selection.
''' </summary>
Public Class RadComboBoxSelectedIndexChangedEventArgs
    Inherits EventArgs
End Class

<ParseChildren(True)>
Public Class RadComboBox
    Inherits WebControl
    Implements IPostBackDataHandler

    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As RadComboBoxSelectedIndexChangedEventArgs)

    Public Property AutoPostBack As Boolean

    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property Items As New List(Of RadComboBoxItem)

    Public ReadOnly Property SelectedItem As RadComboBoxItem
        Get
            Return Items.Find(Function(item) item.Selected)
        End Get
    End Property

    ''' <summary>
    ''' This property is read-only in this stub, whereas Telerik's SelectedValue can also be set to
    ''' select an item by its value.
    ''' </summary>
    Public ReadOnly Property SelectedValue As String
        Get
            Return If(SelectedItem?.Value, "")
        End Get
    End Property

    Protected Overrides ReadOnly Property TagKey As HtmlTextWriterTag
        Get
            Return HtmlTextWriterTag.Select
        End Get
    End Property

    Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
        writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
        If AutoPostBack Then writer.AddAttribute(HtmlTextWriterAttribute.Onchange, Page.ClientScript.GetPostBackEventReference(Me, ""))
        MyBase.AddAttributesToRender(writer)
    End Sub

    Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
        For Each item In Items
            writer.AddAttribute(HtmlTextWriterAttribute.Value, item.Value)
            If item.Selected Then writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected")
            If item.ImageUrl <> "" Then writer.AddAttribute(HtmlTextWriterAttribute.Style, "background: url(" + ResolveUrl(item.ImageUrl) + ") no-repeat; padding-left: 20px;")
            writer.RenderBeginTag(HtmlTextWriterTag.Option)
            writer.WriteEncodedText(item.Text)
            writer.RenderEndTag()
        Next
    End Sub

    ' The items, with their attributes, live in view state: the page adds them on the first request only.
    Protected Overrides Function SaveViewState() As Object
        Return New Pair(MyBase.SaveViewState(), Items.ToArray())
    End Function

    Protected Overrides Sub LoadViewState(ByVal savedState As Object)
        Dim state As Pair = savedState
        MyBase.LoadViewState(state.First)
        Items.Clear()
        Items.AddRange(state.Second)
    End Sub

    Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
        Dim posted As String = postCollection(postDataKey)
        If posted = SelectedValue Then Return False
        For Each item In Items
            item.Selected = (item.Value = posted)
        Next
        Return True
    End Function

    Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        RaiseEvent SelectedIndexChanged(Me, New RadComboBoxSelectedIndexChangedEventArgs())
    End Sub
End Class
