' Adds a design-time smart tag panel to the TextboxCue control with a single editable TextPrompt
' entry. The designer builds its action list once and caches it. The list reads TextPrompt
' straight from the control but writes it through the property descriptor, so the designer's
' change notifications fire.
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.ComponentModel.Design

<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public Class TextboxCueSmartTagDesigner
    Inherits ControlDesigner

    Private lists As DesignerActionListCollection

    Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection
        Get
            ' Built only on the first request; later calls return the cached collection.
            If lists Is Nothing Then
                lists = New DesignerActionListCollection()
                lists.Add(New TextboxCueSmartTagActionList(Me.Component))
            End If

            Return lists
        End Get
    End Property

End Class

Public Class TextboxCueSmartTagActionList
    Inherits DesignerActionList

    Private _TextboxCue As TextboxCue
    Private designerActionUISvc As DesignerActionUIService = Nothing

    ''' <summary>
    ''' Throws InvalidCastException if the component is not a TextboxCue.
    ''' </summary>
    Public Sub New(ByVal component As IComponent)
        MyBase.New(component)

        ' Save a reference to the actual control.
        _TextboxCue = CType(component, TextboxCue)

        ' Look up our shell UI service.
        Me.designerActionUISvc = CType(GetService(GetType(DesignerActionUIService)), DesignerActionUIService)
    End Sub

    ''' <summary>
    ''' An unknown property name raises ArgumentException, carrying the name as the parameter name.
    ''' </summary>
    Private Function GetPropertyByName(ByVal propName As String) As PropertyDescriptor
        Dim prop As PropertyDescriptor
        prop = TypeDescriptor.GetProperties(_TextboxCue)(propName)
        If prop Is Nothing Then
            Throw New ArgumentException("Matching property not found!", propName)
        Else
            Return prop
        End If
    End Function

    Public Property TextPrompt() As String
        Get
            Return _TextboxCue.TextPrompt
        End Get
        Set(ByVal value As String)
            ' Going through the descriptor rather than assigning _TextboxCue.TextPrompt lets the
            ' designer see the change.
            GetPropertyByName("TextPrompt").SetValue(_TextboxCue, value)
        End Set
    End Property

    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()

        ' The member name must match this list's TextPrompt property, which the panel binds to by
        ' name.
        items.Add(New DesignerActionPropertyItem(
                        "TextPrompt",
                        "Text Prompt",
                        "",
                        "Sets the Prompt or Cue text to display when the control is empty."))

        Return items
    End Function

End Class
