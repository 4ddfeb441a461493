Partial Public Class Nombre_Colonnes_Table_SQL_Server_Designer
    Inherits Global.System.Activities.Presentation.ActivityDesigner
    Implements Global.System.Windows.Markup.IComponentConnector
    
    Friend WithEvents TextBlock1 As Global.System.Windows.Controls.TextBlock
    
    Friend WithEvents Label1 As Global.System.Windows.Controls.Label
    
    Friend WithEvents TextBox1 As Global.System.Windows.Controls.TextBox
    
    Friend WithEvents Label2 As Global.System.Windows.Controls.Label
    
    Friend WithEvents ComboBox1 As Global.System.Windows.Controls.ComboBox
    
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/CyvoLio.SQLServerPlugin;component/sql%20server/obtenir%20le%20nombre%20d%27%c3%a9l" &  _
                "%c3%a9ments%20dans%20une%20table%20sql%20server/nombre_colonnes_table_sql_server" &  _
                "_designer.xaml", System.UriKind.Relative)
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements Global.System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.TextBlock1 = CType(target,Global.System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 2) Then
            Me.Label1 = CType(target,Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 3) Then
            Me.TextBox1 = CType(target,Global.System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 4) Then
            Me.Label2 = CType(target,Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 5) Then
            Me.ComboBox1 = CType(target,Global.System.Windows.Controls.ComboBox)
            Return
        End If
        Me._contentLoaded = true
    End Sub
    
End Class
