Partial Public Class Fichier_Taille_FTP_Designer

    ''' <summary>
    ''' Raised by the action with a property name, this copies only the changed Param from the
    ''' current model value onto the card.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        ' The card shows the file (Param1) and the target variable (Param2).
        If propertyName = "Param1" Then
            Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Fichier_Taille_FTP).Param1
        End If
        If propertyName = "Param2" Then
            Me.ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Fichier_Taille_FTP).Param2
        End If
    End Sub

    ''' <summary>
    ''' The culture is set before RM is created, so the labels follow Other.CurrentCulture.
    ''' </summary>
    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.FTPPlugin.Fichier_Taille_FTP", GetType(Fichier_Taille_FTP).Assembly)

        Me.Label1.Content = RM.GetString("Designer_Text")
        Me.Label2.Content = RM.GetString("Designer_Text2")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ' The list is filled first, because SelectedItem can only pick a name that is already an
        ' item.
        FillComboBox1()

        Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Fichier_Taille_FTP).Param1
        Me.ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Fichier_Taille_FTP).Param2

        ' Loaded adds the handler and Unloaded removes it, so a designer that is shown again does
        ' not handle each change twice.
        AddHandler CType(Me.ModelItem.GetCurrentValue(), Fichier_Taille_FTP).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue(), Fichier_Taille_FTP).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>
    ''' The non-array variables, which can receive the size.
    ''' </summary>
    Private Sub FillComboBox1()
        Me.ComboBox1.Items.Clear()
        ' The variable list is read anew on each fill, so variables added since the last fill
        ' appear.
        For Each var As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Fichier_Taille_FTP).Tools.GetCurrentProjectVariableList()
            If var.Array = False Then Me.ComboBox1.Items.Add(var.Name)
        Next
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The text is kept across the rebuild, which drops the selection.
        Dim selectedItemTemp As String = Me.ComboBox1.Text
        FillComboBox1()
        ' If the kept text is no longer among the items, nothing ends up selected.
        Me.ComboBox1.SelectedItem = selectedItemTemp
    End Sub

End Class
