<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Définir_Feuille_Excel_Designer
    Inherits System.Activities.Presentation.ActivityDesigner

    ''' <summary>
    ''' Control panel being displayed
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    Public WithEvents Label2 As System.Windows.Controls.Label
    Public WithEvents ComboBox1 As System.Windows.Controls.ComboBox

End Class
