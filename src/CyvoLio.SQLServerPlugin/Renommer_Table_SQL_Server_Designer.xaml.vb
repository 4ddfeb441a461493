Imports System.Threading
Imports System.Resources
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

''' <summary>
''' Workflow view of Renommer_Table_SQL_Server: the text box mirrors Param2, the combo box Param1.
''' </summary>
Class Renommer_Table_SQL_Server_Designer

    ''' <summary>
    ''' Receives the activity's property changes. Param1 updates the combo text, so a name not
    ''' listed still shows, and Param2 updates the text box.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_SQL_Server).Param1
        End If

        If propertyName = "Param2" Then
            TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_SQL_Server).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The UI culture must be set before GetString, which reads it at each call.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' Overwrites the shared Variables.RM, which the settings forms read their strings from.
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Renommer_Table_SQL_Server", GetType(Renommer_Table_SQL_Server).Assembly)

        Label1.Content = Variables.RM.GetString("Designer_Text")
        Label2.Content = Variables.RM.GetString("Designer_Text2")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        ' Fill first so SelectedItem can find Param1. The blank entry lets an empty Param1, a call
        ' with no result, match.
        FillComboBox1()
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_SQL_Server).Param1
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_SQL_Server).Param2

        ' Unsubscribed in Unloaded with the same handler, so a removed designer no longer follows
        ' the activity.
        AddHandler CType(Me.ModelItem.GetCurrentValue, Renommer_Table_SQL_Server).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Renommer_Table_SQL_Server).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>A blank entry first (no result variable: a bare call), then the non-array variables.</summary>
    Private Sub FillComboBox1()
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each mVariable As Variable In CType(Me.ModelItem.GetCurrentValue, Renommer_Table_SQL_Server).Tools.GetCurrentProjectVariableList
            If Not mVariable.Array Then ComboBox1.Items.Add(mVariable.Name)
        Next
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The text is kept across the rebuild, which drops the selection.
        Dim BoutonSelectionnee As String = ComboBox1.Text
        ' The list is read again at each opening to include variables declared later.
        FillComboBox1()
        ComboBox1.SelectedItem = BoutonSelectionnee
    End Sub
End Class
