/*
 * A dialog that builds one line of VB code which reads a member of a typed-data class from a
 * variable and stores it in another variable. When the form loads, it scans the project's VB files
 * directly inside "Datas Typed" and lists each one whose first namespace is
 * CyvoLio_GeneralPlugin_Types as "TypeName (relative path)". Choosing an entry parses that file
 * again to list the type's members, and OK copies the four selections into Param1 to Param4. The
 * refresh handler turns the same selections into code through the VB CodeDom provider. The parse
 * handler reads such code back into the four selections.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.Diagnostics;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CyvoLio.Plugins4;
using CyvoLio.SZC.VBNetParser;
using CyvoLio.SZC.VBNetParser.Visitors;

namespace CyvoLio.GeneralPlugin
{
	[DesignerGenerated()]
	public class Obtenir_Propriete_Donnee_Serialisable_Form : ActionForm
	{
		/// <summary>
		/// The event handlers are attached before InitializeComponent runs, so they are in place
		/// before any designer-created control can raise an event.
		/// </summary>
		public Obtenir_Propriete_Donnee_Serialisable_Form()
		{
			OnParseCodeButtonClick += new ActionForm.OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);
			Load += new EventHandler(FonctionForm_Load);
			OnOKButtonClicked += new ActionForm.OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
			OnCancelButtonClicked += new ActionForm.OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
			OnRefreshCodeButtonClick += new ActionForm.OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
			this.InitializeComponent();
		}

		#region "Windows Form Designer generated code"
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				// The container is disposed only on an explicit dispose, and the base class is
				// still disposed in the finally block even if that throws.
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}
		
		private System.ComponentModel.IContainer components;
		
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Propriete_Donnee_Serialisable_Form));
			this.Label5 = new System.Windows.Forms.Label();
			this.ComboBox1 = new System.Windows.Forms.ComboBox();
			this.Button1 = new System.Windows.Forms.Button();
			this.ComboBox2 = new CyvoLio.Plugins4.VariablesComboBox();
			this.Label6 = new System.Windows.Forms.Label();
			this.ComboBox3 = new System.Windows.Forms.ComboBox();
			this.Label1 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.ComboBox4 = new CyvoLio.Plugins4.VariablesComboBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			//
			//Center_Panel
			//
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			//
			//Controls_Panel
			//
			this.Controls_Panel.Controls.Add(this.ComboBox4);
			this.Controls_Panel.Controls.Add(this.Label2);
			this.Controls_Panel.Controls.Add(this.ComboBox3);
			this.Controls_Panel.Controls.Add(this.Label1);
			this.Controls_Panel.Controls.Add(this.ComboBox2);
			this.Controls_Panel.Controls.Add(this.Label6);
			this.Controls_Panel.Controls.Add(this.Button1);
			this.Controls_Panel.Controls.Add(this.ComboBox1);
			this.Controls_Panel.Controls.Add(this.Label5);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			//
			//Label5
			//
			resources.ApplyResources(this.Label5, "Label5");
			this.Label5.Name = "Label5";
			//
			//ComboBox1
			//
			resources.ApplyResources(this.ComboBox1, "ComboBox1");
			this.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox1.FormattingEnabled = true;
			this.ComboBox1.Items.AddRange(new object[] {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2"), resources.GetString("ComboBox1.Items3"), resources.GetString("ComboBox1.Items4"), resources.GetString("ComboBox1.Items5"), resources.GetString("ComboBox1.Items6")});
			this.ComboBox1.Name = "ComboBox1";
			//
			//Button1
			//
			resources.ApplyResources(this.Button1, "Button1");
			this.Button1.Name = "Button1";
			this.Button1.UseVisualStyleBackColor = true;
			//
			//ComboBox2
			//
			this.ComboBox2.AllowResizeDropDown = true;
			resources.ApplyResources(this.ComboBox2, "ComboBox2");
			this.ComboBox2.CanSelectNoVariable = false;
			this.ComboBox2.ControlSize = new System.Drawing.Size(501, 144);
			this.ComboBox2.DropSize = new System.Drawing.Size(121, 150);
			this.ComboBox2.FormattingEnabled = true;
			this.ComboBox2.Name = "ComboBox2";
			this.ComboBox2.Tools = null;
			this.ComboBox2.VariablesToShow = (CyvoLio.Plugins4.VariablesComboBox.VariableType)(CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables | CyvoLio.Plugins4.VariablesComboBox.VariableType.Parameters);
			//
			//Label6
			//
			resources.ApplyResources(this.Label6, "Label6");
			this.Label6.Name = "Label6";
			//
			//ComboBox3
			//
			resources.ApplyResources(this.ComboBox3, "ComboBox3");
			this.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox3.FormattingEnabled = true;
			this.ComboBox3.Items.AddRange(new object[] {resources.GetString("ComboBox3.Items"), resources.GetString("ComboBox3.Items1"), resources.GetString("ComboBox3.Items2"), resources.GetString("ComboBox3.Items3"), resources.GetString("ComboBox3.Items4"), resources.GetString("ComboBox3.Items5"), resources.GetString("ComboBox3.Items6")});
			this.ComboBox3.Name = "ComboBox3";
			//
			//Label1
			//
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			//
			//Label2
			//
			resources.ApplyResources(this.Label2, "Label2");
			this.Label2.Name = "Label2";
			//
			//ComboBox4
			//
			this.ComboBox4.AllowResizeDropDown = true;
			resources.ApplyResources(this.ComboBox4, "ComboBox4");
			this.ComboBox4.CanSelectNoVariable = false;
			this.ComboBox4.ControlSize = new System.Drawing.Size(501, 144);
			this.ComboBox4.DropSize = new System.Drawing.Size(121, 150);
			this.ComboBox4.FormattingEnabled = true;
			this.ComboBox4.Name = "ComboBox4";
			this.ComboBox4.Tools = null;
			this.ComboBox4.VariablesToShow = (CyvoLio.Plugins4.VariablesComboBox.VariableType)(CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables | CyvoLio.Plugins4.VariablesComboBox.VariableType.Parameters);
			//
			//Obtenir_Propriete_Donnee_Serialisable_Form
			//
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Icon_Windows = (System.Drawing.Image)CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_propriete_donnee_serialisable;
			this.Name = "Obtenir_Propriete_Donnee_Serialisable_Form";
			this.Title = "Obtenir une propriété d\'une donnée sérialisable";
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		
		/// <summary>
		/// The setter moves the SelectedIndexChanged handler from the old control to the new one.
		/// The designer's assignment in InitializeComponent is what first connects ComboBox1 to
		/// ComboBox1_SelectedIndexChanged.
		/// </summary>
		internal virtual System.Windows.Forms.ComboBox ComboBox1 {
			get {
				return _ComboBox1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				EventHandler eventHandler = ComboBox1_SelectedIndexChanged;
				if (_ComboBox1 != null)
				{
					_ComboBox1.SelectedIndexChanged -= eventHandler;
				}
				_ComboBox1 = value;
				if (_ComboBox1 != null)
				{
					_ComboBox1.SelectedIndexChanged += eventHandler;
				}
			}
		}
		private System.Windows.Forms.ComboBox _ComboBox1;
		
		internal virtual System.Windows.Forms.Label Label5 {
			get {
				return _Label5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_Label5 = value;
			}
		}
		private System.Windows.Forms.Label _Label5;
		
		/// <summary>
		/// Like ComboBox1, this setter moves the Click handler so that Button1_Click follows
		/// whichever button is assigned.
		/// </summary>
		internal virtual System.Windows.Forms.Button Button1 {
			get {
				return _Button1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				EventHandler eventHandler = Button1_Click;
				if (_Button1 != null)
				{
					_Button1.Click -= eventHandler;
				}
				_Button1 = value;
				if (_Button1 != null)
				{
					_Button1.Click += eventHandler;
				}
			}
		}
		private System.Windows.Forms.Button _Button1;
		
		internal virtual CyvoLio.Plugins4.VariablesComboBox ComboBox2 {
			get {
				return _ComboBox2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_ComboBox2 = value;
			}
		}
		private CyvoLio.Plugins4.VariablesComboBox _ComboBox2;
		
		internal virtual System.Windows.Forms.Label Label6 {
			get {
				return _Label6;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_Label6 = value;
			}
		}
		private System.Windows.Forms.Label _Label6;
		
		internal virtual System.Windows.Forms.Label Label2 {
			get {
				return _Label2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_Label2 = value;
			}
		}
		private System.Windows.Forms.Label _Label2;
		
		internal virtual System.Windows.Forms.ComboBox ComboBox3 {
			get {
				return _ComboBox3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_ComboBox3 = value;
			}
		}
		private System.Windows.Forms.ComboBox _ComboBox3;
		
		internal virtual System.Windows.Forms.Label Label1 {
			get {
				return _Label1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_Label1 = value;
			}
		}
		private System.Windows.Forms.Label _Label1;
		
		internal virtual CyvoLio.Plugins4.VariablesComboBox ComboBox4 {
			get {
				return _ComboBox4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_ComboBox4 = value;
			}
		}
		private CyvoLio.Plugins4.VariablesComboBox _ComboBox4;
		#endregion
		
		
		/// <summary>
		/// This is set in the Load handler and used later by Button1_Click and
		/// ComboBox1_SelectedIndexChanged to resolve the relative paths stored in ComboBox1
		/// entries.
		/// </summary>
		internal string ProjPath;
		
		private void FonctionForm_Load(object sender, System.EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			this.ParseCode_Button_Visible = true;
			// This clears the items the designer loaded from resources, so both lists start empty
			// before the project is scanned.
			this.ComboBox1.Items.Clear();
			this.ComboBox3.Items.Clear();
			
			ProjPath = Tools.GetCurrentProjectPath();
			
			if (My.MyProject.Computer.FileSystem.DirectoryExists(ProjPath + "\\Datas Typed\\"))
			{
				foreach (string fileLongPath in Tools.GetCurrentProjectVBNetFiles())
				{
					// The parent folder must equal ProjPath\Datas Typed exactly, so files in its
					// subfolders are skipped.
					if (My.MyProject.Computer.FileSystem.FileExists(My.MyProject.Computer.FileSystem.CombinePath(ProjPath, fileLongPath)) &&
						My.MyProject.Computer.FileSystem.GetParentPath(My.MyProject.Computer.FileSystem.CombinePath(ProjPath, fileLongPath)) == My.MyProject.Computer.FileSystem.CombinePath(ProjPath, "Datas Typed"))
					{
						using (IParser parser = ParserFactory.CreateParser(My.MyProject.Computer.FileSystem.CombinePath(ProjPath, fileLongPath)))
						{
							parser.Parse();
							// Files that produce parse errors are not listed.
							if (parser.Errors.Count == 0)
							{
								CodeDomVisitor codeV = new CodeDomVisitor();
								codeV.VisitCompilationUnit(parser.CompilationUnit, null);
								// Only the first namespace is checked and only its first type is
								// named. For example, a type Client in Datas Typed\Client.vb
								// becomes "Client (Datas Typed\Client.vb)".
								if (codeV.codeCompileUnit.Namespaces[0].Name == "CyvoLio_GeneralPlugin_Types")
								{
									this.ComboBox1.Items.Add(codeV.codeCompileUnit.Namespaces[0].Types[0].Name + " (" + fileLongPath + ")");
								}
							}
						}
					}
				}
			}
			
			this.ComboBox2.Tools = this.Tools;
			this.ComboBox2.SetSelectedVariableName(this.Param1);
			// FindString matches by prefix, so a saved Param2 of "Client (Datas Typed\Client.vb)"
			// finds its entry. Setting Text on this drop-down list selects the matching item and
			// raises SelectedIndexChanged, which refills ComboBox3. Because of this, Param3 is
			// restored only afterwards.
			if (Operators.CompareString(this.Param2, null, false) != 0 && this.ComboBox1.FindString(this.Param2) != -1)
			{
				this.ComboBox1.Text = Conversions.ToString(this.ComboBox1.Items[this.ComboBox1.FindString(this.Param2)]);
			}
			// The member name has to match exactly, unlike the type entry above.
			if (Operators.CompareString(this.Param3, null, false) != 0 && this.ComboBox3.FindStringExact(this.Param3) != -1)
			{
				this.ComboBox3.Text = Conversions.ToString(this.ComboBox3.Items[this.ComboBox3.FindStringExact(this.Param3)]);
			}
			this.ComboBox4.Tools = this.Tools;
			this.ComboBox4.SetSelectedVariableName(this.Param4);
		}
		
		private void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e)
		{
			// All four selections must be non-empty; if any is missing, only the resource message
			// is shown and the form stays open.
			if (Operators.CompareString(this.ComboBox2.GetSelectedVariableName(), "", false) != 0 && Operators.CompareString(this.ComboBox1.Text, "", false) != 0 && Operators.CompareString(this.ComboBox3.Text, "", false) != 0 && Operators.CompareString(this.ComboBox4.GetSelectedVariableName(), "", false) != 0)
			{
				
				// Param1 holds the source variable, Param2 the full type entry including its path,
				// Param3 the member, and Param4 the destination variable.
				this.Param1 = this.ComboBox2.GetSelectedVariableName();
				this.Param2 = this.ComboBox1.Text;
				this.Param3 = this.ComboBox3.Text;
				this.Param4 = this.ComboBox4.GetSelectedVariableName();
				this.DialogResult = DialogResult.OK;
				this.Close();
			}
			else
			{
				Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation, null);
			}
		}
		
		private void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		
		/// <summary>
		/// The type manager may add or change typed classes, so the list is rebuilt after it
		/// closes, using the same scan as the Load handler.
		/// </summary>
		private void Button1_Click(object sender, System.EventArgs e)
		{
			using (Gestionnaire_Types form = new Gestionnaire_Types())
			{
				form.Tools = Tools;
				form.ShowDialog();
			}
			
			// The current text is saved before the list is cleared so the previous choice can be
			// reselected once the list is rebuilt.
			string ComboBox1_SelectedIndex = ComboBox1.Text;
			ComboBox1.Items.Clear();
			if (My.MyProject.Computer.FileSystem.DirectoryExists(ProjPath + "\\Datas Typed\\"))
			{
				foreach (string fileLongPath in Tools.GetCurrentProjectVBNetFiles())
				{
					if (My.MyProject.Computer.FileSystem.FileExists(My.MyProject.Computer.FileSystem.CombinePath(ProjPath, fileLongPath)) &&
						My.MyProject.Computer.FileSystem.GetParentPath(My.MyProject.Computer.FileSystem.CombinePath(ProjPath, fileLongPath)) == My.MyProject.Computer.FileSystem.CombinePath(ProjPath, "Datas Typed"))
					{
						using (IParser parser = ParserFactory.CreateParser(My.MyProject.Computer.FileSystem.CombinePath(ProjPath, fileLongPath)))
						{
							parser.Parse();
							if (parser.Errors.Count == 0)
							{
								CodeDomVisitor codeV = new CodeDomVisitor();
								codeV.VisitCompilationUnit(parser.CompilationUnit, null);
								if (codeV.codeCompileUnit.Namespaces[0].Name == "CyvoLio_GeneralPlugin_Types")
								{
									ComboBox1.Items.Add(codeV.codeCompileUnit.Namespaces[0].Types[0].Name + " (" + fileLongPath + ")");
								}
							}
						}
					}
				}
			}
			ComboBox1.Text = ComboBox1_SelectedIndex;
		}
		
		private void ComboBox1_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// An empty entry leaves ComboBox3 unchanged.
			if (Operators.CompareString(ComboBox1.Text, "", false) != 0)
			{
				ComboBox3.Items.Clear();
				
				bool isDataTypedClass = false;
				CodeDomVisitor codeV = new CodeDomVisitor();
				// The file path is the text after the first '(' with the closing ')' removed. For
				// example, "Client (Datas Typed\Client.vb)" gives "Datas Typed\Client.vb".
				if (My.MyProject.Computer.FileSystem.FileExists(My.MyProject.Computer.FileSystem.CombinePath(ProjPath, ComboBox1.Text.Split('(')[1].TrimEnd(')'))))
				{
					using (IParser parser = ParserFactory.CreateParser(My.MyProject.Computer.FileSystem.CombinePath(ProjPath, My.MyProject.Computer.FileSystem.CombinePath(ProjPath, ComboBox1.Text.Split('(')[1].TrimEnd(')')))))
					{
						parser.Parse();
						if (parser.Errors.Count == 0)
						{
							codeV = new CodeDomVisitor();
							codeV.VisitCompilationUnit(parser.CompilationUnit, null);
							// The member list is filled only if the file parses cleanly and still
							// declares the expected namespace. Otherwise ComboBox3 stays empty.
							if (codeV.codeCompileUnit.Namespaces[0].Name == "CyvoLio_GeneralPlugin_Types")
							{
								isDataTypedClass = true;
							}
						}
					}
				}
				if (isDataTypedClass)
				{
					foreach (CodeTypeMember member in codeV.codeCompileUnit.Namespaces[0].Types[0].Members)
					{
						// ".ctor" is the name CodeDom gives constructors, so constructors are left
						// out of the member list.
						if (member.Name != ".ctor")
						{
							ComboBox3.Items.Add(member.Name);
						}
					}
				}
			}
		}
		
		private void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e)
		{
			// This uses the same four-field check and the same message as the OK handler.
			if (Operators.CompareString(ComboBox2.GetSelectedVariableName(), "", false) != 0 && Operators.CompareString(ComboBox1.Text, "", false) != 0 && Operators.CompareString(ComboBox3.Text, "", false) != 0 && Operators.CompareString(ComboBox4.GetSelectedVariableName(), "", false) != 0)
			{
				
				System.IO.StringWriter sw = new System.IO.StringWriter();
				CodeDomProvider prov = CodeDomProvider.CreateProvider("VB");
				// This builds an assignment of the form dest = CType(source,
				// CyvoLio_GeneralPlugin_Types.Client).Member. The type name is the part of the
				// entry before '(' with spaces trimmed, so "Client (Datas Typed\Client.vb)" gives
				// "Client".
				prov.GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox4.GetSelectedVariableName()), new CodePropertyReferenceExpression(new CodeCastExpression(new CodeTypeReference("CyvoLio_GeneralPlugin_Types." + ComboBox1.Text.Split('(')[0].Trim(' ')), new CodeVariableReferenceExpression(ComboBox2.GetSelectedVariableName())), ComboBox3.Text)), sw, new CodeGeneratorOptions());
				sw.Close();
				CodeEditor_Text = sw.ToString();
			}
			else
			{
				Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation, null);
			}
		}
		
		/// <summary>
		/// The handler expects the parsed code's first namespace to contain a type whose first
		/// member is a method. It reads each assignment in that method back into the four
		/// selections, mirroring the code built in the refresh handler.
		/// </summary>
		private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, System.EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					if (statement is CodeAssignStatement)
					{
						if (((CodeAssignStatement)statement).Left is CodeVariableReferenceExpression)
						{
							// The destination variable is restored even when the right-hand side
							// turns out not to be a property read.
							ComboBox4.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)statement).Left).VariableName);
						}
						
						CodePropertyReferenceExpression codeProp = ((CodeAssignStatement)statement).Right as CodePropertyReferenceExpression;
						if (codeProp == null)
						{
							// Right-hand sides other than a property reference are skipped without
							// touching the other selections.
							continue;
						}
						if (codeProp.TargetObject is CodeCastExpression && ((CodeCastExpression)codeProp.TargetObject).Expression is CodeVariableReferenceExpression)
						{
							ComboBox2.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeCastExpression)codeProp.TargetObject).Expression).VariableName);
							
							foreach (string item in ComboBox1.Items)
							{
								// The namespace prefix is removed and " (" is appended. This way
								// "Client" matches "Client (...)" but not "ClientPro (...)".
								if (item.StartsWith(((CodeCastExpression)codeProp.TargetObject).TargetType.BaseType.Replace("CyvoLio_GeneralPlugin_Types.", "") + " (", StringComparison.InvariantCulture))
								{
									// Setting Text here fires SelectedIndexChanged, which refills
									// ComboBox3 from the chosen file before the member search
									// below.
									ComboBox1.Text = item;
									break;
								}
							}
						}
						
						foreach (string item in ComboBox3.Items)
						{
							// This is a prefix match, so the first listed member whose name starts
							// with the property name is selected.
							if (item.StartsWith(codeProp.PropertyName, StringComparison.InvariantCulture))
							{
								ComboBox3.Text = item;
								break;
							}
						}
					}
				}
			}
		}
	}
}
