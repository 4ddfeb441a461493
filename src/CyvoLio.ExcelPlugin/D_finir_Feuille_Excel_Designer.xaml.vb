Imports System.Windows.Markup
Imports System.Windows.Controls.Control
Imports System.CodeDom
Imports System.Windows
Imports System.Activities.Presentation.Toolbox
Imports System.Activities.Presentation.Metadata
Imports System.ComponentModel

Partial Public Class Définir_Feuille_Excel_Designer

    Private subscribedAction As Définir_Feuille_Excel

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the canvas combo box in step when Param1 changes on the action itself, for example
    ''' after the settings dialog closes. Changes to any other property are ignored.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Définir_Feuille_Excel).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Prendre en compte le fichier de langue associé ) cette action
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        ' Créer le gestionnaire de ressource
        CyvoLio.ExcelPlugin.Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Définir_Feuille_Excel", GetType(Définir_Feuille_Excel).Assembly)

        ' Traduire la description de l'action (apparaît dans le designer)
        Label2.Content = CyvoLio.ExcelPlugin.Variables.RM.GetString("Designer_Text")
        ' Traduire le titre du designer pour le mode réduit
        TextBlock1.Text = CyvoLio.ExcelPlugin.Variables.RM.GetString("Designer_Collaspe")

        ' Réinitialiser la liste déroulante des variables
        ComboBox1.Items.Clear()
        Dim i As CyvoLio.SZVB.Projet.Variable
        ' The list is rebuilt from the current project on each load and keeps only non-array
        ' variables.
        For Each i In CType(Me.ModelItem.GetCurrentValue(), Définir_Feuille_Excel).Tools.GetCurrentProjectVariableList
            ' On ne montre que les variables simples
            If Not i.Array Then
                ComboBox1.Items.Add(i.Name)
            End If
        Next
        ' The selection is made by value, so if Param1 is not among the listed names, nothing is
        ' selected.
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Définir_Feuille_Excel).Param1


        ' The handler is subscribed only after the list is filled, so later Param1 changes only
        ' update the shown text.
        If subscribedAction IsNot Nothing Then
            RemoveHandler subscribedAction.ActionChanged, AddressOf ActionChanged
        End If
        subscribedAction = CType(Me.ModelItem.GetCurrentValue(), Définir_Feuille_Excel)
        AddHandler subscribedAction.ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        If subscribedAction IsNot Nothing Then
            RemoveHandler subscribedAction.ActionChanged, AddressOf ActionChanged
            subscribedAction = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The list is rebuilt each time it opens so variables created after loading appear. The text
    ''' is saved first because Items.Clear drops the current selection.
    ''' </summary>
    Private Sub ComboBox1_DropDownOpened(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.DropDownOpened
        Dim temp As String

        ' On récupère la valeur courante du ComboBox...
        temp = ComboBox1.Text
        ' ...puis on le réinitialise
        ComboBox1.Items.Clear()
        Dim i As CyvoLio.SZVB.Projet.Variable
        For Each i In CType(Me.ModelItem.GetCurrentValue(), Définir_Feuille_Excel).Tools.GetCurrentProjectVariableList
            ' On ne montre que les variables simples
            If Not i.Array Then
                ComboBox1.Items.Add(i.Name)
            End If
        Next
        ' Puis on sélectionne la variable qui était déjà sélectionné
        ComboBox1.SelectedItem = temp
    End Sub
End Class
