' Keeps an activity designer's combo box in step with the Param1 of the Enregistrer_Donnee_Excel
' action behind it. The box lists the project's non-array variables, and ActionChanged pushes
' later changes of Param1 into its text.
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4

Public Class Enregistrer_Donnee_Excel_Designer
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        ' Changes to other properties are ignored.
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Enregistrer_Donnee_Excel).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Enregistrer_Donnee_Excel", GetType(Enregistrer_Donnee_Excel).Assembly)
        Me.Label2.Content = RM.GetString("Designer_Text")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")
        ComboBox1.Items.Clear()
        For Each V As Variable In (CType(Me.ModelItem.GetCurrentValue, Enregistrer_Donnee_Excel)).Tools.GetCurrentProjectVariableList()
            If V.Array = False Then
                ComboBox1.Items.Add(V.Name)
            End If
        Next
        ComboBox1.SelectedItem = (CType(Me.ModelItem.GetCurrentValue, Enregistrer_Donnee_Excel)).Param1
        ' Removing before adding keeps a single subscription when Loaded fires more than once;
        ' Unloaded drops it again.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Enregistrer_Donnee_Excel).ActionChanged, AddressOf ActionChanged
        AddHandler CType(Me.ModelItem.GetCurrentValue, Enregistrer_Donnee_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Enregistrer_Donnee_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The list is rebuilt each time it opens, so variables added since loading appear; the
        ' current text is saved first because clearing the items drops the selection.
        Dim Index = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each V As Variable In (CType(Me.ModelItem.GetCurrentValue, Enregistrer_Donnee_Excel)).Tools.GetCurrentProjectVariableList()
            If V.Array = False Then
                ComboBox1.Items.Add(V.Name)
            End If
        Next
        ComboBox1.SelectedItem = Index
    End Sub
End Class
