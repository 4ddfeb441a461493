using System;
using System.CodeDom;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using CyvoLio.SZC.VBNetParser;
using CyvoLio.SZC.VBNetParser.Visitors;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Manages the project's typed-data classes: the VB files of its "Datas Typed" folder whose
    /// namespace is CyvoLio_GeneralPlugin_Types. Modifier_Types names a type and edits its property
    /// list; the class is then written back to its file as a serialisable VB class.
    /// </summary>
    public partial class Gestionnaire_Types
    {
        // The file of each type listed in ListBox1, in the same order.
        private readonly List<string> files = new List<string>();

        public Gestionnaire_Types()
        {
            Load += Gestionnaire_Types_Load;
            OnOKButtonClicked += Gestionnaire_Types_OnOKButtonClicked;
            OnCancelButtonClicked += Gestionnaire_Types_OnCancelButtonClicked;
            InitializeComponent();
            Button1.Click += Button1_Click;
            Button2.Click += Button2_Click;
        }

        /// <summary>The project's services, handed on by the caller.</summary>
        public CyvoLio.Plugins4.Tools Tools { get; set; }

        private string Folder
        {
            get { return Path.Combine(Tools.GetCurrentProjectPath(), "Datas Typed"); }
        }

        private void Gestionnaire_Types_Load(object sender, EventArgs e)
        {
            CancelButtonText = Variables.RM.GetString("CancelButtonText");
            ListTypes();
        }

        /// <summary>Lists each typed class as "Type (Datas Typed\File.vb)".</summary>
        private void ListTypes()
        {
            ListBox1.Items.Clear();
            files.Clear();
            if (!Directory.Exists(Folder))
                return;
            foreach (string file in Directory.GetFiles(Folder, "*.vb"))
            {
                CodeTypeDeclaration type = ReadType(file);
                if (type != null)
                {
                    ListBox1.Items.Add(type.Name + " (Datas Typed\\" + Path.GetFileName(file) + ")");
                    files.Add(file);
                }
            }
        }

        /// <summary>The class of a typed-data file; null when the file does not parse or holds no such class.</summary>
        private static CodeTypeDeclaration ReadType(string file)
        {
            using (IParser parser = ParserFactory.CreateParser(file))
            {
                parser.Parse();
                if (parser.Errors.Count != 0)
                    return null;
                CodeDomVisitor codeV = new CodeDomVisitor();
                codeV.VisitCompilationUnit(parser.CompilationUnit, null);
                if (codeV.codeCompileUnit.Namespaces.Count == 0 || codeV.codeCompileUnit.Namespaces[0].Name != "CyvoLio_GeneralPlugin_Types" || codeV.codeCompileUnit.Namespaces[0].Types.Count == 0)
                    return null;
                return codeV.codeCompileUnit.Namespaces[0].Types[0];
            }
        }

        // Ajoute un type, dans un fichier de son nom
        private void Button1_Click(object sender, EventArgs e)
        {
            Edit(null, null);
        }

        // Modifie le type choisi, dans son fichier
        private void Button2_Click(object sender, EventArgs e)
        {
            if (ListBox1.SelectedIndex != -1)
                Edit(files[ListBox1.SelectedIndex], ReadType(files[ListBox1.SelectedIndex]));
        }

        /// <summary>
        /// Opens Modifier_Types on the type (empty for a new one) and, on OK, writes the class it
        /// gives back: one property per row, named by the row's key, which Modifier_Types keeps a
        /// valid name.
        /// </summary>
        private void Edit(string file, CodeTypeDeclaration type)
        {
            using (Modifier_Types form = new Modifier_Types())
            {
                if (type != null)
                {
                    form.Nom_KryptonTextBox1.Text = type.Name;
                    foreach (CodeTypeMember member in type.Members)
                    {
                        if (member is CodeMemberProperty)
                            form.ListView1.Items.Add(member.Name, member.Name, -1);
                    }
                }
                if (form.ShowDialog() != DialogResult.OK)
                    return;
                List<string> lines = new List<string> { "Namespace CyvoLio_GeneralPlugin_Types", "    <Serializable()>", "    Public Class " + form.Nom_KryptonTextBox1.Text };
                foreach (ListViewItem item in form.ListView1.Items)
                    lines.Add("        Public Property " + item.Name + " As Object");
                lines.Add("    End Class");
                lines.Add("End Namespace");
                Directory.CreateDirectory(Folder);
                File.WriteAllLines(file ?? Path.Combine(Folder, form.Nom_KryptonTextBox1.Text + ".vb"), lines);
            }
            ListTypes();
        }

        private void Gestionnaire_Types_OnOKButtonClicked(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
            Close();
        }

        private void Gestionnaire_Types_OnCancelButtonClicked(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }
    }
}
