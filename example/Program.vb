''' <summary>
''' Does the forms designer's part for the two controls: drops them on a designed form, lists and
''' sets their smart-tag items from Name=Value arguments, then shows them in a window.
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        Dim surface As New DesignSurface(GetType(Form))
        Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim changeService As IComponentChangeService = CType(surface.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        AddHandler changeService.ComponentChanged,
            Sub(sender, e) Console.WriteLine("changed {0}.{1} = {2}", e.Component.GetType().Name, e.Member.Name, e.NewValue)

        Dim picker As FolderPicker = CType(host.CreateComponent(GetType(FolderPicker)), FolderPicker)
        Dim cue As TextboxCue = CType(host.CreateComponent(GetType(TextboxCue)), TextboxCue)
        For Each component As IComponent In {picker, cue}
            For Each list As DesignerActionList In CType(host.GetDesigner(component), ComponentDesigner).ActionLists
                Dim items As DesignerActionItemCollection = list.GetSortedActionItems()
                For Each item As DesignerActionPropertyItem In items
                    Console.WriteLine("{0}: {1} - {2}", component.GetType().Name, item.DisplayName, item.Description)
                Next
                ' Set as the smart-tag panel does, through the action list's own property.
                For Each item As DesignerActionPropertyItem In items
                    For Each arg As String In args.Where(Function(a) a.StartsWith(item.MemberName & "="))
                        Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(list)(item.MemberName)
                        prop.SetValue(list, prop.Converter.ConvertFromInvariantString(arg.Substring(item.MemberName.Length + 1)))
                    Next
                Next
            Next
        Next

        Dim window As New Form With {.Text = "WLWTextTemplates example"}
        window.Controls.Add(New TextboxCue With {.TextPrompt = cue.TextPrompt, .Dock = DockStyle.Top})
        window.Controls.Add(New FolderPicker With {.SelectedPath = picker.SelectedPath, .Multiline = picker.Multiline, .Dock = DockStyle.Top, .Height = 40})
        Application.Run(window)
    End Sub

End Module
