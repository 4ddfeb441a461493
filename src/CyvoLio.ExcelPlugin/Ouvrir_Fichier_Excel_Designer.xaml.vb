' Drives the designer view of the action: a combo box listing the project's non-array variables,
' with Param1 selected. Loaded fills the labels and the list and subscribes to the action's
' ActionChanged event. Unloaded unsubscribes, and ActionChanged mirrors later Param1 changes into
' the combo text. Opening the drop-down rebuilds the list, so variables added after loading
' appear.
Imports System.Activities
Imports System.Activities.Expressions
Imports System.Activities.Presentation.Model
Imports System.Activities.Statements
Imports CyvoLio.Plugins4

Partial Public Class Ouvrir_Fichier_Excel_Designer
    Inherits System.Activities.Presentation.ActivityDesigner


    ''' <summary>
    ''' Reacts only to Param1 changes; other property names are ignored.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue(), Ouvrir_Fichier_Excel).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Ouvrir_Fichier_Excel", GetType(Ouvrir_Fichier_Excel).Assembly)

        Label2.Content = Variables.RM.GetString("Designer_Text")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()
        For Each projVariable As SZVB.Projet.Variable In DirectCast(Me.ModelItem.GetCurrentValue(), Ouvrir_Fichier_Excel).Tools.GetCurrentProjectVariableList
            If projVariable.Array = False Then
                ComboBox1.Items.Add(projVariable.Name)
            End If
        Next
        ComboBox1.SelectedItem = DirectCast(Me.ModelItem.GetCurrentValue(), Ouvrir_Fichier_Excel).Param1
        ' Removing before adding keeps a single subscription when Loaded runs more than once for
        ' the same designer.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue(), Ouvrir_Fichier_Excel).ActionChanged, AddressOf ActionChanged
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue(), Ouvrir_Fichier_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue(), Ouvrir_Fichier_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The text is saved because Items.Clear drops the selection. It is then reassigned to
        ' SelectedItem, which matches only if the name is still among the rebuilt items.
        Dim oldText As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each projVariable As SZVB.Projet.Variable In DirectCast(Me.ModelItem.GetCurrentValue(), Ouvrir_Fichier_Excel).Tools.GetCurrentProjectVariableList
            If projVariable.Array = False Then
                ComboBox1.Items.Add(projVariable.Name)
            End If
        Next
        ComboBox1.SelectedItem = oldText
    End Sub
End Class
