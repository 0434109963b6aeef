''' <summary>
''' A text box for a folder path with a browse button beside it.
''' </summary>
<Designer(GetType(SmartTagDesigner))>
Public Class FolderPicker
    Inherits UserControl

    ''' <summary>
    ''' SelectedPath and Multiline read and write this box directly, so the control keeps no path of
    ''' its own, and typed text and a browsed folder end up in the same place.
    ''' </summary>
    Private ReadOnly PathBox As New TextBox With {.Dock = DockStyle.Fill}
    Private ReadOnly BrowseButton As New Button With {.Text = "...", .Dock = DockStyle.Right, .Width = 30}

    Public Sub New()
        Controls.Add(PathBox)
        ' The fill box is added before the right-docked button, so the button claims the right
        ' edge first and the box fills the remaining space.
        Controls.Add(BrowseButton)
        AddHandler BrowseButton.Click, AddressOf Browse
    End Sub

    Public Property SelectedPath() As String
        Get
            Return PathBox.Text
        End Get
        Set(ByVal value As String)
            PathBox.Text = value
        End Set
    End Property

    Public Property Multiline() As Boolean
        Get
            Return PathBox.Multiline
        End Get
        Set(ByVal value As Boolean)
            PathBox.Multiline = value
        End Set
    End Property

    Private Sub Browse(ByVal sender As Object, ByVal e As EventArgs)
        ' The dialog opens on the current path.
        Using dialog As New FolderBrowserDialog With {.SelectedPath = SelectedPath}
            ' Cancel leaves the path as it was.
            If dialog.ShowDialog(Me) = DialogResult.OK Then SelectedPath = dialog.SelectedPath
        End Using
    End Sub

End Class
