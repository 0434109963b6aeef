' WinForms and System.Drawing under Mono are not safe to use from parallel test threads.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SmartTagTests

    ''' <summary>
    ''' Records each ComponentChanged event as Member=NewValue, in order. xUnit makes a new instance
    ''' for every test, so each test sees only its own changes.
    ''' </summary>
    Private ReadOnly Changes As New List(Of String)

    ' Creates the control on a DesignSurface as the forms designer does, and returns its designer.
    Private Function Designed(ByVal type As Type) As ComponentDesigner
        Dim surface As New DesignSurface(GetType(Form))
        Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim changeService As IComponentChangeService = CType(surface.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        ' The handler is attached before the component is created, so every change event raised
        ' later through the action list is recorded. ToString turns a Boolean True into "True".
        AddHandler changeService.ComponentChanged, Sub(s, e) Changes.Add(e.Member.Name & "=" & e.NewValue.ToString())
        ' CreateComponent sites the control on the surface's root Form. GetDesigner then returns
        ' the designer named by the control's Designer attribute.
        Return CType(host.GetDesigner(host.CreateComponent(type)), ComponentDesigner)
    End Function

    Private Shared Function DisplayNames(ByVal list As DesignerActionList) As String()
        ' Only display names are compared, in the order GetSortedActionItems gives them, for
        ' example {"Selected Path", "Multiline"} for FolderPicker.
        Return list.GetSortedActionItems().Cast(Of DesignerActionItem)().Select(Function(i) i.DisplayName).ToArray()
    End Function

    <Fact>
    Public Sub FolderPickerSmartTagListsAndSetsItsItems()
        Dim designer As ComponentDesigner = Designed(GetType(FolderPicker))
        Assert.IsType(Of SmartTagDesigner)(designer)
        Dim list As SmartTagActionList = CType(designer.ActionLists(0), SmartTagActionList)
        Assert.Equal({"Selected Path", "Multiline"}, DisplayNames(list))
        list.SelectedPath = "/tmp"
        list.Multiline = True
        Dim picker As FolderPicker = CType(designer.Component, FolderPicker)
        Assert.Equal("/tmp", picker.SelectedPath)
        Assert.True(picker.Multiline)
        ' Setting values through the list must raise exactly one change event per property, in the
        ' order they were set, as well as update the control.
        Assert.Equal({"SelectedPath=/tmp", "Multiline=True"}, Changes)
    End Sub

    <Fact>
    Public Sub TextboxCueSmartTagListsAndSetsItsItem()
        Dim designer As ComponentDesigner = Designed(GetType(TextboxCue))
        Assert.IsType(Of TextboxCueSmartTagDesigner)(designer)
        Dim list As TextboxCueSmartTagActionList = CType(designer.ActionLists(0), TextboxCueSmartTagActionList)
        Assert.Equal({"Text Prompt"}, DisplayNames(list))
        list.TextPrompt = "Search"
        Assert.Equal("Search", CType(designer.Component, TextboxCue).TextPrompt)
        Assert.Equal({"TextPrompt=Search"}, Changes)
    End Sub

    <Fact>
    Public Sub ActionListsRefuseAComponentOfAnotherType()
        ' Each constructor must reject a Button with InvalidCastException, so an action list can
        ' only be built over its own control type.
        Assert.Throws(Of InvalidCastException)(Function() New SmartTagActionList(New Button()))
        Assert.Throws(Of InvalidCastException)(Function() New TextboxCueSmartTagActionList(New Button()))
    End Sub

End Class
