''' <summary>
''' Drives the workflow designer surface for Obtenir_Cellule_Excel. On load it localises its labels,
''' fills ComboBox1 with the names of the project's non-array variables and selects the action's
''' Param1. It subscribes to the action's ActionChanged event so later Param1 changes show in the
''' combo, and it detaches on unload. The combo list is rebuilt each time its drop-down opens.
''' </summary>
Class Obtenir_Cellule_Excel_Designer

    ''' <summary>
    ''' The action whose ActionChanged event is currently hooked, kept so the same instance can be
    ''' unhooked on reload or unload.
    ''' </summary>
    Private SubscribedAction As Obtenir_Cellule_Excel

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Methods"
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As System.EventArgs)
        Select Case propertyName
            Case "Param1"
                ' Other property names are ignored; Param1 is set as text, so a name that is
                ' missing from the list still appears.
                ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Obtenir_Cellule_Excel).Param1
        End Select
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'Culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        'Resource manager
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Cellule_Excel", GetType(Obtenir_Cellule_Excel).Assembly)

        'Main Label
        Label2.Content = RM.GetString("Designer_Text")

        'Collapsed Text
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        'Init Combobox
        ComboBox1.Items.Clear()
        For Each Variable As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Obtenir_Cellule_Excel).Tools.GetCurrentProjectVariableList
            If Not Variable.Array Then
                ComboBox1.Items.Add(Variable.Name)
            End If
        Next

        'set comboboxes
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Obtenir_Cellule_Excel).Param1

        'Handle Action changed
        If SubscribedAction IsNot Nothing Then
            ' Detaching first means a second Loaded without an Unloaded in between does not hook
            ' the handler twice; a new delegate to the same method on this designer matches the
            ' one added before.
            RemoveHandler SubscribedAction.ActionChanged, New Plugins4.Action.OnActionChangedEventHandler(AddressOf ActionChanged)
        End If
        SubscribedAction = CType(Me.ModelItem.GetCurrentValue(), Obtenir_Cellule_Excel)
        AddHandler SubscribedAction.ActionChanged, New Plugins4.Action.OnActionChangedEventHandler(AddressOf ActionChanged)
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        If SubscribedAction IsNot Nothing Then
            ' Without this, the action's event would keep a reference to this designer after the
            ' designer leaves the view.
            RemoveHandler SubscribedAction.ActionChanged, New Plugins4.Action.OnActionChangedEventHandler(AddressOf ActionChanged)
            SubscribedAction = Nothing
        End If
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        Dim SelectedItem As String
        SelectedItem = ComboBox1.Text

        ' The list is rebuilt on every opening to pick up variables added since load, and the text
        ' shown before is then re-selected.
        ComboBox1.Items.Clear()
        For Each Variable As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Obtenir_Cellule_Excel).Tools.GetCurrentProjectVariableList
            If Not Variable.Array Then
                ComboBox1.Items.Add(Variable.Name)
            End If
        Next
        ComboBox1.SelectedItem = SelectedItem
    End Sub

#End Region
End Class
