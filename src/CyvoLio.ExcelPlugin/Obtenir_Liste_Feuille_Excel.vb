Imports System.Windows.Forms
Imports System.IO
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4

''' <summary>
''' Action permettant d'obtenir la liste des feuilles d'un fichier Excel.
''' </summary>
<System.ComponentModel.Designer(GetType(Obtenir_Liste_Feuille_Excel_Designer))>
Public Class Obtenir_Liste_Feuille_Excel
    Inherits Plugins4.Action

    Public Sub New()
        ' Cette étape est cruciale ! Elle spécifie la culture pour charger les
        ' ressources de traudctions adaptées.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        ' -----------------------------------------------------------------
        ' Traduit les noms, descriptions et autres informations de l'action.
        ' -----------------------------------------------------------------
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Liste_Feuille_Excel", _
            GetType(Obtenir_Liste_Feuille_Excel).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.feuille_excel
            .CompatibleClass = False
            .CompatibleFonctions = True

            .FileHelp = RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary3"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))

            .References.Add("CyvoLio.ExcelLib.dll")
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        ' Cette étape est cruciale ! Elle spécifie la culture pour charger les
        ' ressources de traudctions adaptées.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        ' -----------------------------------------------------------------
        ' Traduit les noms, descriptions et autres informations de l'action.
        ' -----------------------------------------------------------------
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Liste_Feuille_Excel", _
            GetType(Obtenir_Liste_Feuille_Excel).Assembly)

        Using f As New Obtenir_Liste_Feuille_Excel_Form
            f.Tools = Me.Tools
            If f.ShowDialog = DialogResult.OK Then
                Me.UseCustomVBCode = f.CodeEditor_Used
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(f.CodeEditor_Text)
                Me.Param1 = f.Param1
                Me.Param3 = f.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        ' Cette étape est cruciale ! Elle spécifie la culture pour charger les
        ' ressources de traudctions adaptées.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        ' -----------------------------------------------------------------
        ' Traduit les noms, descriptions et autres informations de l'action.
        ' -----------------------------------------------------------------
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Liste_Feuille_Excel", _
            GetType(Obtenir_Liste_Feuille_Excel).Assembly)

        Using f As New Obtenir_Liste_Feuille_Excel_Form
            f.Tools = Me.Tools
            f.Param1 = Me.Param1
            f.Param3 = Me.Param3

            f.CodeEditor_Shown = Me.UseCustomVBCode
            f.CodeEditor_Used = Me.UseCustomVBCode
            Dim TextString As New StringWriter
            If Me.CustomVBCode IsNot Nothing Then
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement( _
                    DirectCast(Me.CustomVBCode, CodeStatement), TextString, New CodeGeneratorOptions())
            End If
            TextString.Close()
            f.CodeEditor_Text = TextString.ToString()

            If f.ShowDialog = DialogResult.OK Then
                Me.UseCustomVBCode = f.CodeEditor_Used
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(f.CodeEditor_Text)
                Me.Param1 = f.Param1
                Me.Param3 = f.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function


    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeDom.CodeObject
        If Me.UseCustomVBCode Then
            Return Me.CustomVBCode
        ElseIf fromFunction Then
            Return New CodeDom.CodeAssignStatement( _
                New CodeDom.CodeVariableReferenceExpression(Me.Param3), _
                New CodeDom.CodePropertyReferenceExpression(New CodeDom.CodeVariableReferenceExpression(Me.Param1), "WorksheetNames"))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Fonction permettant à l'action de se résoudre d'elle-même en cas d'Erreur.
    ''' </summary>
    ''' <param name="errorToResole">Erreur à résoudre.</param>
    ''' <param name="e">
    ''' Evènement du traducteur vers Visual Basic pour affiner le dépistgae des erreurs.
    ''' Peut valoir Nothing si l'erreur ne provient pas du traducteur vers Visual Basic.
    ''' </param>
    ''' <returns>Un Boolean indiquant si oui ou non l'erreur a été résolue.</returns>
    ''' <remarks>
    ''' Pour modifier le projet, il suffit de passer par la variable Tools du Plugin.
    ''' Par exemple, Tools.GetCurrentProjectVariableList() retourne la liste des variables.
    ''' </remarks>
    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As EventArgs) As Boolean
        ' -----------------------------------------------------------------------------------
        ' Les indications suivantes permettent de gérer les principales erreurs de conceptions.
        ' -----------------------------------------------------------------------------------
        Dim NbVariableTrouvee As Integer = 0
        Dim NbVariableArrayTrouvee As Integer = 0

        ' Cette étape est cruciale ! Elle spécifie la culture pour charger les
        ' ressources de traudctions adaptées.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        ' -----------------------------------------------------------------
        ' Traduit les noms, descriptions et autres informations de l'action.
        ' -----------------------------------------------------------------
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Liste_Feuille_Excel", _
            GetType(Obtenir_Liste_Feuille_Excel).Assembly)

        Dim ok1 As Boolean
        Dim ok2 As Boolean

        ' Traduit les erreurs provenant du traducteur vers Visual Basic :
        With errorToResole

            If .Type = Erreur.ErrorType.Compilation Then
                If .ErrorNumber = "BC30311" Then
                    .ErrorExplain =
                            String.Format(
                            System.Globalization.CultureInfo.InvariantCulture(),
                            RM.GetString("Error_Explain_BC30311"),
                            Param1)
                    .ErrorSolutionExplain =
                            String.Format(
                            System.Globalization.CultureInfo.InvariantCulture(),
                            RM.GetString("Error_Solution_Explain_BC30311"))
                    Return False

                ElseIf .ErrorNumber = "BC30451" Then
                    ' Créer une nouvelle variable :
                    For Each Variable As Variable In Tools.GetCurrentProjectVariableList
                        If Variable.Name = Me.Param1 Then
                            ok1 = True
                        End If
                        If Variable.Name = Me.Param3 Then
                            ok2 = True
                        End If
                    Next

                    If ok1 = False Then
                        Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))
                    End If

                    If ok2 = False AndAlso Param3 <> Param1 Then
                        Tools.GetCurrentProjectVariableList.Add(New Variable(Param3, True, Nothing, Nothing, False))
                    End If

                    ' Adapter l'information de l'erreur :
                    .ErrorExplain =
                            String.Format(
                            System.Globalization.CultureInfo.InvariantCulture(),
                            RM.GetString("Error_Explain_BC30451"),
                            Param1)
                    .ErrorSolutionExplain =
                            String.Format(
                            System.Globalization.CultureInfo.InvariantCulture(),
                            RM.GetString("Error_Solution_Explain_BC30451"),
                            Param1)
                    Return True
                Else
                    Return False
                End If
            Else
                Return ok2
            End If
        End With
    End Function

End Class
