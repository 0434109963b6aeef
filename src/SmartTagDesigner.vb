' Adds a design-time smart tag panel to the FolderPicker control, where the designer supplies one
' action list that exposes SelectedPath and Multiline as editable entries. Reads go straight to
' the control. Writes go through the control's PropertyDescriptor instead of a direct assignment,
' so they travel the designer's property change path.
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.ComponentModel.Design

<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public Class SmartTagDesigner
  Inherits ControlDesigner

  Private lists As DesignerActionListCollection

  Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection
     Get
        ' Only the first request builds the list; later calls return the same cached collection.
        If lists Is Nothing Then
           lists = New DesignerActionListCollection()
           lists.Add(New SmartTagActionList(Me.Component))
        End If

        Return lists
     End Get
  End Property

End Class

Public Class SmartTagActionList
    Inherits DesignerActionList

    Private _FolderPicker As FolderPicker
    Private designerActionUISvc As DesignerActionUIService = Nothing

    ''' <summary>
    ''' The component must be a FolderPicker, or the CType cast throws InvalidCastException.
    ''' </summary>
    Public Sub New(ByVal component As IComponent)
        MyBase.New(component)

        ' Save a reference to the actual control.
        _FolderPicker = CType(component, FolderPicker)

        ' Look up our shell UI service.
        Me.designerActionUISvc = _
                  CType(GetService(GetType(DesignerActionUIService)),  _
                                  DesignerActionUIService)
    End Sub

    ''' <summary>
    ''' Resolves the name through TypeDescriptor rather than reflection. An unknown name raises
    ''' ArgumentException, with the name as the parameter name.
    ''' </summary>
    Private Function GetPropertyByName(ByVal propName As String) As PropertyDescriptor
        Dim prop As PropertyDescriptor
        prop = TypeDescriptor.GetProperties(_FolderPicker)(propName)
        If prop Is Nothing Then
            Throw New ArgumentException("Matching property not found!", propName)
        Else
            Return prop
        End If
    End Function

    Public Property SelectedPath() As String
        Get
            Return _FolderPicker.SelectedPath
        End Get
        Set(ByVal value As String)
            ' Setting through the descriptor, not _FolderPicker.SelectedPath, raises the
            ' designer's component change notifications.
            GetPropertyByName("SelectedPath").SetValue(_FolderPicker, value)
        End Set
    End Property

    Public Property Multiline() As Boolean
        Get
            Return _FolderPicker.Multiline
        End Get
        Set(ByVal value As Boolean)
            GetPropertyByName("Multiline").SetValue(_FolderPicker, value)
        End Set
    End Property

    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()

        ' The first argument must equal a public property name of this list, because the panel
        ' binds to it by name. The empty string leaves the item without a category.
        items.Add(New DesignerActionPropertyItem( _
                        "SelectedPath", _
                        "Selected Path", _
                        "", _
                        "Sets the folder path"))

        items.Add(New DesignerActionPropertyItem( _
                        "Multiline", _
                        "Multiline", _
                        "", _
                        "Sets Text to be Multiline."))

        Return items
    End Function

End Class
