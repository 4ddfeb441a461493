Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4

''' <summary>
''' Designer de l'action "Obtenir la liste des feuilles Excel".
''' </summary>
Partial Public Class Obtenir_Liste_Feuille_Excel_Designer

    ''' <summary>
    ''' This is raised through the action's ActionChanged event. Only a change to Param1 is copied
    ''' into the combo text, and every other property name is ignored.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As System.Object, ByVal propertyName As System.String, ByVal e As System.EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue, Obtenir_Liste_Feuille_Excel).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Cette étape est cruciale ! Elle spécifie la culture pour charger les
        ' ressources de traudctions adaptées.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        ' -----------------------------------------------------------------
        ' Traduit les noms, descriptions et autres informations de l'action.
        ' -----------------------------------------------------------------
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Liste_Feuille_Excel", _
            GetType(Obtenir_Liste_Feuille_Excel).Assembly)

        Label2.Content = RM.GetString("Designer_Text")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ' The list is rebuilt from the project's variables, keeping only those that are not
        ' arrays, so an array variable cannot be picked here.
        Me.ComboBox1.Items.Clear()
        For Each Variable In DirectCast(Me.ModelItem.GetCurrentValue, Obtenir_Liste_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If Not Variable.Array Then
                Me.ComboBox1.Items.Add(Variable.Name)
            End If
        Next

        ' The selection is set from the action's stored Param1.
        Me.ComboBox1.SelectedItem = DirectCast(Me.ModelItem.GetCurrentValue, Obtenir_Liste_Feuille_Excel).Param1

        ' Removing the handler before adding it means repeated Loaded events leave exactly one
        ' subscription, so a single Param1 change does not run ActionChanged twice. In VB,
        ' removing a handler that is not attached has no effect.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue, Obtenir_Liste_Feuille_Excel).ActionChanged, AddressOf ActionChanged
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue, Obtenir_Liste_Feuille_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Detaching on unload stops the action from calling this designer while it is off screen,
        ' and the next Loaded attaches the handler again.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue, Obtenir_Liste_Feuille_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        'AVOIR UN COMBO BOX A JOUR EN TEMPS REEL :
        Dim oldText As String = Me.ComboBox1.Text
        ' The current text is saved before the list is cleared and restored afterwards. Opening
        ' the dropdown therefore shows variables added since load while keeping the current
        ' choice.
        Me.ComboBox1.Items.Clear()
        For Each Variable In DirectCast(Me.ModelItem.GetCurrentValue, Obtenir_Liste_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If Not Variable.Array Then
                Me.ComboBox1.Items.Add(Variable.Name)
            End If
        Next
        Me.ComboBox1.SelectedItem = oldText
    End Sub
End Class
