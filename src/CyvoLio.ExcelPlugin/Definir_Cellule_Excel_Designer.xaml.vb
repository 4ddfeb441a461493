Imports System.Windows.Markup
Imports System.Windows.Controls.Control
Imports System.CodeDom
Imports System.Windows
Imports System.Activities.Presentation.Toolbox
Imports System.Activities.Presentation.Metadata
Imports System.ComponentModel

Partial Public Class Definir_Cellule_Excel_Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Updates the canvas text when the action's Param1 changes. Other property changes are
    ''' ignored.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Definir_Cellule_Excel).Param1
        End If
    End Sub


    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Prendre en compte le fichier de langue associé ) cette action
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        ' Créer le gestionnaire de ressource
        CyvoLio.ExcelPlugin.Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)

        ' Traduire la description de l'action (apparaît dans le designer)
        Label2.Content = CyvoLio.ExcelPlugin.Variables.RM.GetString("Designer_Text")
        ' Traduire le titre du designer pour le mode réduit
        TextBlock1.Text = CyvoLio.ExcelPlugin.Variables.RM.GetString("Designer_Collaspe")

        ' Réinitialiser la liste déroulante des variables
        ComboBox1.Items.Clear()
        Dim i As CyvoLio.SZVB.Projet.Variable
        ' Fills the list from the current project at load time, keeping only simple variables and
        ' skipping arrays.
        For Each i In CType(Me.ModelItem.GetCurrentValue(), Definir_Cellule_Excel).Tools.GetCurrentProjectVariableList
            ' On ne montre que les variables simples
            If Not i.Array Then
                ComboBox1.Items.Add(i.Name)
            End If
        Next
        ' The selection is made by value. A Param1 that is missing from the list leaves the combo
        ' box without a selection.
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Definir_Cellule_Excel).Param1


        ' The subscription comes after the list is filled, so later Param1 updates replace only
        ' the displayed text.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue(), Definir_Cellule_Excel).ActionChanged, AddressOf ActionChanged
        AddHandler CType(Me.ModelItem.GetCurrentValue(), Definir_Cellule_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue(), Definir_Cellule_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>
    ''' The list is refreshed on every opening so newly created variables appear. The current text
    ''' is kept beforehand because clearing the items drops the selection.
    ''' </summary>
    Private Sub ComboBox1_DropDownOpened(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.DropDownOpened
        Dim temp As String

        ' On récupère la valeur courante du ComboBox...
        temp = ComboBox1.Text
        ' ...puis on le réinitialise
        ComboBox1.Items.Clear()
        Dim i As CyvoLio.SZVB.Projet.Variable
        For Each i In CType(Me.ModelItem.GetCurrentValue(), Definir_Cellule_Excel).Tools.GetCurrentProjectVariableList
            ' On ne montre que les variables simples
            If Not i.Array Then
                ComboBox1.Items.Add(i.Name)
            End If
        Next
        ' Puis on sélectionne la variable qui était déjà sélectionné
        ComboBox1.SelectedItem = temp
    End Sub
End Class
