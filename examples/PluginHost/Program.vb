Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.VisualBasic

''' <summary>
''' The example host: it does the tool's part for one action of a plug-in. With the plug-in alone it
''' lists the toolbox's actions; with an action it builds the project, creates the action, hands it
''' the project's Tools, calls Main (or sets the Params and calls Modify) and prints the code the
''' action generates; with --error it hands the action a compiler error of that number.
''' </summary>
Public Module Program
    Const Usage As String = "PluginHost <plugin.dll> [<ActionClass> [--project DIR] [--document FORM] [--var NAME]... [--array NAME]... [--setting NAME[()]]... [--param N=VALUE]... [--modify] [--error BCnnnnn]]"

    <STAThread()>
    Function Main(ByVal args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine(Usage)
            Return 2
        End If
        Application.EnableVisualStyles()
        ' What the plug-in needs and the host does not hold is taken from the plug-in's folder.
        Dim pluginFolder As String = Path.GetDirectoryName(Path.GetFullPath(args(0)))
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file As String = Path.Combine(pluginFolder, New AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
            End Function
        Dim actions As List(Of Type) = ActionTypes(Assembly.LoadFrom(Path.GetFullPath(args(0))))
        If args.Length = 1 Then
            For Each type As Type In actions
                Dim action As CyvoLio.Plugins4.Action = CType(Activator.CreateInstance(type), CyvoLio.Plugins4.Action)
                Console.WriteLine(type.Name & vbTab & action.DisplayName & vbTab & action.Category)
            Next
            Return 0
        End If
        Dim actionType As Type = actions.FirstOrDefault(Function(t) t.Name = args(1))
        If actionType Is Nothing Then
            Console.Error.WriteLine("No action " & args(1) & " in " & args(0))
            Return 2
        End If
        Return Run(actionType, args.Skip(2).ToList())
    End Function

    ''' <summary>The plug-in's actions; types that cannot load here (the WPF designers) are passed over.</summary>
    Function ActionTypes(ByVal plugin As Assembly) As List(Of Type)
        Dim types As Type()
        Try
            types = plugin.GetTypes()
        Catch ex As ReflectionTypeLoadException
            types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
        End Try
        Return types.Where(Function(t) t.IsSubclassOf(GetType(CyvoLio.Plugins4.Action)) AndAlso Not t.IsAbstract).OrderBy(Function(t) t.Name).ToList()
    End Function

    Function Run(ByVal actionType As Type, ByVal options As List(Of String)) As Integer
        Dim folder As String = Path.GetFullPath(OptionValues(options, "--project").DefaultIfEmpty(".").Last())
        Dim document As String = OptionValues(options, "--document").DefaultIfEmpty("").Last()
        Dim projet As New Projet(folder, ProjectType(folder))
        For Each name As String In OptionValues(options, "--var")
            projet.Variables.Add(New Variable(name, False))
        Next
        For Each name As String In OptionValues(options, "--array")
            projet.Variables.Add(New Variable(name, True))
        Next
        For Each name As String In OptionValues(options, "--setting")
            projet.Parametres.Add(New Parametre(name.TrimEnd("("c, ")"c), name.EndsWith("()"), Nothing))
        Next
        Dim tools As New Tools(projet, document)
        Dim action As CyvoLio.Plugins4.Action = CType(Activator.CreateInstance(actionType), CyvoLio.Plugins4.Action)
        action.Tools = tools
        tools.GetActionsOfFuntion(document).Add(action)

        Dim params As List(Of String) = OptionValues(options, "--param")
        Dim accepted As Boolean
        If params.Count = 0 Then
            accepted = action.Main()
            Console.WriteLine("Main: " & accepted)
            ' A cancelled drop is undone: the action is not in the program.
            If Not accepted Then Return 0
        Else
            For Each param As String In params
                Dim parts As String() = param.Split(New Char() {"="c}, 2)
                actionType.GetProperty(If(parts(0).StartsWith("Param"), parts(0), "Param" & parts(0))).SetValue(action, parts(1))
            Next
            If options.Contains("--modify") Then
                accepted = action.Modify()
                Console.WriteLine("Modify: " & accepted)
            End If
        End If
        Dim code As String = Render(action.GetVBCode(action.CompatibleFonctions))
        Console.WriteLine("Code:")
        Console.WriteLine(code)
        Console.WriteLine("References: " & String.Join(", ", action.References))
        Console.WriteLine("ClassCode: " & action.ClassCode)

        For Each number As String In OptionValues(options, "--error")
            Dim erreur As New Erreur(Erreur.ErrorType.Compilation, number, CompilerMessage(number, code, action.CompatibleFonctions, projet))
            Try
                Console.WriteLine("ResolveError " & number & ": " & action.ResolveError(erreur, EventArgs.Empty))
            Catch ex As Exception
                ' The compiler gave no such error: an action that reads the name from its text fails.
                Console.WriteLine("ResolveError " & number & ": " & ex.GetType().Name & ": " & ex.Message)
            End Try
            Console.WriteLine("ErrorExplain: " & erreur.ErrorExplain)
            Console.WriteLine("ErrorSolutionExplain: " & erreur.ErrorSolutionExplain)
            Console.WriteLine("Variables: " & String.Join(", ", projet.Variables.Select(Function(v) v.Name & If(v.Array, "()", ""))))
        Next
        Return 0
    End Function

    Function OptionValues(ByVal options As List(Of String), ByVal name As String) As List(Of String)
        Dim values As New List(Of String)
        For i As Integer = 0 To options.Count - 2
            If options(i) = name Then values.Add(options(i + 1))
        Next
        Return values
    End Function

    ''' <summary>A project whose .vbproj builds a library is a class project; any other, a Windows program.</summary>
    Function ProjectType(ByVal folder As String) As Projet.Types
        For Each file As String In Directory.GetFiles(folder, "*.vbproj")
            If System.Text.RegularExpressions.Regex.IsMatch(IO.File.ReadAllText(file), "<OutputType>\s*Library\s*</OutputType>", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return Projet.Types.Class
        Next
        Return Projet.Types.WindowsForms
    End Function

    ''' <summary>The action's code as VB source, whatever CodeObject it is.</summary>
    Function Render(ByVal code As CodeObject) As String
        Dim writer As New StringWriter()
        Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
        Dim options As New CodeGeneratorOptions()
        If TypeOf code Is CodeStatement Then provider.GenerateCodeFromStatement(CType(code, CodeStatement), writer, options)
        If TypeOf code Is CodeExpression Then provider.GenerateCodeFromExpression(CType(code, CodeExpression), writer, options)
        If TypeOf code Is CodeTypeMember Then provider.GenerateCodeFromMember(CType(code, CodeTypeMember), writer, options)
        Return writer.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' The VB compiler's message of that number for the action's code, compiled in a module that
    ''' declares the project's variables, beside My.Settings holding its settings: the message names
    ''' what it is about between quotes. Empty when the compiler gives no such error.
    ''' </summary>
    Function CompilerMessage(ByVal number As String, ByVal code As String, ByVal inFunction As Boolean, ByVal projet As Projet) As String
        Dim declarations As String = String.Concat(projet.Variables.Select(Function(v) "Dim " & v.Name & If(v.Array, "() As Object", " As Object") & vbLf))
        Dim body As String = If(inFunction, "Sub Run()" & vbLf & code & vbLf & "End Sub", code)
        Dim settings As String = String.Concat(projet.Parametres.Select(Function(p) "Public " & p.Name & " As Object" & vbLf))
        ' A Windows program's My namespace (My.Computer, My.Application) comes with _MYTYPE.
        Dim parseOptions As New VisualBasicParseOptions(preprocessorSymbols:={New KeyValuePair(Of String, Object)("_MYTYPE", "Windows")})
        Dim tree As SyntaxTree = VisualBasicSyntaxTree.ParseText("Module Program" & vbLf & declarations & body & vbLf & "End Module" & If(settings = "", "", vbLf & "Namespace My" & vbLf & "Module Settings" & vbLf & settings & "End Module" & vbLf & "End Namespace"), parseOptions)
        Dim references As MetadataReference() = {GetType(Object), GetType(Uri), GetType(Microsoft.VisualBasic.Constants), GetType(Form), GetType(Drawing.Point)}.
            Select(Function(t) CType(MetadataReference.CreateFromFile(t.Assembly.Location), MetadataReference)).ToArray()
        Dim compilation As VisualBasicCompilation = VisualBasicCompilation.Create("Generated", {tree}, references, New VisualBasicCompilationOptions(OutputKind.DynamicallyLinkedLibrary, parseOptions:=parseOptions))
        Dim diagnostic As Diagnostic = compilation.GetDiagnostics().FirstOrDefault(Function(d) d.Id = number)
        Return If(diagnostic Is Nothing, "", diagnostic.GetMessage())
    End Function
End Module
