' Provides the workflow designer surface for Obtenir_Feuille_Excel. It shows localized labels and
' a combo box that lists the project's non-array variables, with the activity's Param1 selected.
' On load it subscribes to the activity's ActionChanged event so that later changes to Param1
' update the combo text. Unload removes that subscription, and opening the drop-down rebuilds the
' list.
Imports System
Imports System.Activities.Presentation
Imports Wf = CyvoLio.Plugins4
Class Obtenir_Feuille_Excel_Designer
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        ' Only Param1 changes are mirrored; other property names are ignored.
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(ModelItem.GetCurrentValue(), Obtenir_Feuille_Excel).Param1
        End If
    End Sub

    Private _Action As Obtenir_Feuille_Excel

    Private Sub ActivityDesigner_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Sets the UI culture before RM is created so that GetString returns text for the plugin's
        ' culture.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Wf.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Feuille_Excel", GetType(Obtenir_Feuille_Excel).Assembly)

        Label2.Content = RM.GetString("Designer_Text")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        ComboBox1.Items.Clear()
        For Each item In CType(ModelItem.GetCurrentValue, Obtenir_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If Not item.Array Then
                ComboBox1.Items.Add(item.Name)
            End If
        Next
        ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue(), Obtenir_Feuille_Excel).Param1

        ' Loaded can fire more than once, so the earlier subscription is detached first to keep a
        ' single handler.
        If _Action IsNot Nothing Then
            RemoveHandler _Action.ActionChanged, AddressOf ActionChanged
        End If
        _Action = CType(ModelItem.GetCurrentValue(), Obtenir_Feuille_Excel)
        AddHandler _Action.ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        If _Action IsNot Nothing Then
            RemoveHandler _Action.ActionChanged, AddressOf ActionChanged
            _Action = Nothing
        End If
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The text is saved before Clear empties the items; it is reselected only if that name is
        ' still in the refreshed list.
        Dim Selected As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each item In CType(ModelItem.GetCurrentValue, Obtenir_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If Not item.Array Then
                ComboBox1.Items.Add(item.Name)
            End If
        Next
        ComboBox1.SelectedItem = Selected
    End Sub
End Class
