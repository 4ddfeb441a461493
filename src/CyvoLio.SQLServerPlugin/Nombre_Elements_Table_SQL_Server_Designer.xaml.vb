' Code-behind for the inline designer of the row-count action, bound to the action through
' ModelItem. On Loaded it localizes the labels, lists the project's non-array variables in
' ComboBox1, shows Param1 and Param2, and subscribes to the action's ActionChanged event. Later
' property changes then reach the controls through ActionChanged until Unloaded removes the
' subscription. The variable list is refreshed whenever the drop-down opens.
Imports System.Threading
Imports System.Resources
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

Class Nombre_Elements_Table_SQL_Server_Designer

    ''' <summary>
    ''' Reloads a control only when the changed property is Param1 or Param2. Other property names
    ''' leave the display as it is.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then 'Recharge ici la propriété
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).Param1
        End If

        If propertyName = "Param2" Then 'Recharge ici la propriété
            TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        '//Se produit lorsque le contrôle a été chargé et est prêt à afficher dans la application

        '// Change le Thread courant pour la langue du logiciel
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        '// Actualise le gestionnaire de ressource
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Nombre_Elements_Table_SQL_Server",
        GetType(Nombre_Elements_Table_SQL_Server).Assembly)

        '// Label du Designer
        Label1.Content = Variables.RM.GetString("Designer_Text")
        Label2.Content = Variables.RM.GetString("Designer_Text2")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        '// Prépare ComboBox Boutons
        ComboBox1.Items.Clear()

        ' Only variables whose Array flag is False are offered, so an array can never be picked as
        ' the target.
        For Each mVariable As Variable In CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).Tools.GetCurrentProjectVariableList
            If Not mVariable.Array Then
                ComboBox1.Items.Add(mVariable.Name)
            End If
        Next

        '// Obtient la connexion sélectionnée
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).Param1

        '// Charge le contenu sauvegardé
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).Param2

        '// Ajoute une gestion d'evenement
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).ActionChanged, AddressOf ActionChanged
        ' Detaching before attaching keeps exactly one handler on the action when Loaded runs more
        ' than once.
        AddHandler CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Removes the subscription taken in Loaded, so the action stops updating a designer that
        ' is no longer shown.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        '// Prépare ComboBox Boutons
        Dim BoutonSelectionnee As String = ComboBox1.Text
        ComboBox1.Items.Clear()

        For Each mVariable As Variable In CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_SQL_Server).Tools.GetCurrentProjectVariableList
            If Not mVariable.Array Then
                ComboBox1.Items.Add(mVariable.Name)
            End If
        Next

        '// Bouton
        ComboBox1.SelectedItem = BoutonSelectionnee
    End Sub
End Class
