/*
 * Edits the five parameters of the BackgroundWorker ReportProgress action. Param1 is the worker
 * control, Param5 is the text of the first argument, and Param2, Param3 and Param4 hold the
 * ValueEdit's value, its generated code and its editor type. The host must set Tools and the
 * parameters before showing the form, because Load copies them into the controls. OK validates the
 * inputs and writes them back. Refresh prints, as VB, the same call shape that the action's
 * GetVBCode builds. Parse reads a ReportProgress call back, but it only reselects the worker.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
	[DesignerGenerated()]
	public class Progression_Processus_Arriere_Plan_Form : ActionForm
	{
		private IContainer components;
		
		/// <summary>
		/// MethodImplOptions.Synchronized makes each setter lock on the form instance while a
		/// control reference is replaced.
		/// </summary>
		internal virtual Label Label1 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }
		internal virtual ValueEdit ValueEdit1 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }
		internal virtual Label Label2 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }
		internal virtual Label Label3 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }
		internal virtual ActionTextBox ActionTextBox1 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }
		internal virtual ControlsComboBox ControlsComboBox1 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

		public Progression_Processus_Arriere_Plan_Form()
		{
			base.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			base.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			base.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			base.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			// Load is raised when the form is first shown, which is after InitializeComponent has
			// created every control it touches.
			base.Load += FonctionForm_Load;
			this.InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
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

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Progression_Processus_Arriere_Plan_Form));
			this.Label1 = new System.Windows.Forms.Label();
			this.ValueEdit1 = new CyvoLio.Plugins4.ValueEdit();
			this.Label2 = new System.Windows.Forms.Label();
			this.ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			// 
			// Center_Panel
			// 
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			// 
			// Controls_Panel
			// 
			this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
			this.Controls_Panel.Controls.Add(this.Label3);
			this.Controls_Panel.Controls.Add(this.ActionTextBox1);
			this.Controls_Panel.Controls.Add(this.ValueEdit1);
			this.Controls_Panel.Controls.Add(this.Label2);
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			// 
			// Label1
			// 
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			// 
			// ValueEdit1
			// 
			this.ValueEdit1.BackColor = System.Drawing.Color.Transparent;
			this.ValueEdit1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.ValueEdit1.ColorButtonVisible = true;
			this.ValueEdit1.Editor = CyvoLio.Plugins4.ValueEdit.ValueType.VBNet;
			resources.ApplyResources(this.ValueEdit1, "ValueEdit1");
			this.ValueEdit1.Name = "ValueEdit1";
			this.ValueEdit1.NumberButtonVisible = true;
			this.ValueEdit1.OtherButtonVisible = true;
			this.ValueEdit1.ResourcesButtonVisible = true;
			this.ValueEdit1.TextButtonVisible = true;
			this.ValueEdit1.Tools = null;
			this.ValueEdit1.TrueFalseButtonVisible = true;
			this.ValueEdit1.VariablesButtonVisible = true;
			this.ValueEdit1.VBNetButtonVisible = true;
			// 
			// Label2
			// 
			resources.ApplyResources(this.Label2, "Label2");
			this.Label2.Name = "Label2";
			// 
			// ActionTextBox1
			// 
			resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
			this.ActionTextBox1.IsReadOnly = false;
			this.ActionTextBox1.Multiline = false;
			this.ActionTextBox1.Name = "ActionTextBox1";
			this.ActionTextBox1.SpellCheck = false;
			this.ActionTextBox1.Tools = null;
			this.ActionTextBox1.WordWrap = true;
			// 
			// Label3
			// 
			resources.ApplyResources(this.Label3, "Label3");
			this.Label3.Name = "Label3";
			// 
			// ControlsComboBox1
			// 
			this.ControlsComboBox1.AllowResizeDropDown = true;
			this.ControlsComboBox1.CanSelectNoControl = false;
			this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
			this.ControlsComboBox1.ControlsTypesToShow = ((System.Collections.Specialized.StringCollection)(resources.GetObject("ControlsComboBox1.ControlsTypesToShow")));
			this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
			resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
			this.ControlsComboBox1.Name = "ControlsComboBox1";
			this.ControlsComboBox1.Tools = null;
			// 
			// $this
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Icon_Windows = My.Resources.Resources.progression_backgroundworker;
			this.Name = "Progression_Processus_Arriere_Plan_Form";
			this.Title = "Changer la progression d\'un Processus d\'arrière-plan";
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		private void FonctionForm_Load(object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			this.ParseCode_Button_Visible = true;
			this.ActionTextBox1.Tools = this.Tools;
			this.ValueEdit1.Tools = this.Tools;
			// "0" is only a default. It is replaced further down when Param5 holds text.
			this.ActionTextBox1.Text = "0";
			this.ControlsComboBox1.Tools = this.Tools;
			// The BackgroundWorker type is added before the reload so that workers appear in the
			// list that Param1 is matched against.
			this.ControlsComboBox1.ControlsTypesToShow.Add("System.ComponentModel.BackgroundWorker");
			this.ControlsComboBox1.ReloadControlsList();
			this.ControlsComboBox1.SetSelectedControl(this.Param1);
			// VB CompareString treats null as "", so these branches run only for non-empty values.
			// For example, Param3 "" compares equal and is skipped.
			if (Operators.CompareString(this.Param3, null, false) != 0)
			{
				this.ValueEdit1.SetGeneratedCode(this.Param3);
			}

			if (Operators.CompareString(this.Param2, null, false) != 0)
			{
				// Param4 holds the editor type as integer text, which is converted back to the
				// ValueType enum. It pairs with the value written in OK.
				this.ValueEdit1.SetStrictValue(this.Param2, (ValueEdit.ValueType) Conversions.ToInteger(this.Param4));
			}

			if (Operators.CompareString(this.Param5, null, false) != 0)
			{
				ActionTextBox1.Text = this.Param5;
			}

		}

		private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
		{
			// Comparing with "" through CompareString also catches a null selection, so a missing
			// worker and an empty argument both block OK.
			if (Operators.CompareString(this.ControlsComboBox1.GetSelectedControl(), "", false) == 0 || Operators.CompareString(this.ActionTextBox1.Text, "", false) == 0)
			{
				Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
				return;
			}

			this.Param1 = this.ControlsComboBox1.GetSelectedControl();
			this.Param2 = this.ValueEdit1.GetStrictValue();
			// The enum is stored as its integer in text. For example, a ValueType of 2 is saved as
			// "2" and read back in Load with ToInteger.
			this.Param4 = Conversions.ToString((int) this.ValueEdit1.Editor);
			this.Param3 = this.ValueEdit1.GetGeneratedCode();
			this.Param5 = this.ActionTextBox1.Text;
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}

		private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
		{
			if (Operators.CompareString(ControlsComboBox1.GetSelectedControl(), "", false) == 0 || Operators.CompareString(ActionTextBox1.Text, "", false) == 0)
			{
				Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
				return;
			}

			System.CodeDom.CodeMethodInvokeExpression _CodeMethod;
			var _StringWriter = new StringWriter();
			// For "Me.Worker1", Substring(3) gives "Worker1" as a field on this. Any other name
			// such as "Worker1" is emitted as Variables.Worker1. Unlike OK, this reads the live
			// ValueEdit code rather than Param3.
			if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
			{
				_CodeMethod = new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeFieldReferenceExpression(new System.CodeDom.CodeThisReferenceExpression(), ControlsComboBox1.GetSelectedControl().Substring(3)), "ReportProgress"), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox1.Text, false, false)), new System.CodeDom.CodeSnippetExpression(ValueEdit1.GetGeneratedCode()));
			}
			else
			{
				_CodeMethod = new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeTypeReferenceExpression("Variables." + ControlsComboBox1.GetSelectedControl()), "ReportProgress"), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox1.Text, false, false)), new System.CodeDom.CodeSnippetExpression(ValueEdit1.GetGeneratedCode()));
			}

			// An expression, not a statement, is generated. Closing the StringWriter before
			// ToString still returns its text.
			System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(_CodeMethod, _StringWriter, new System.CodeDom.Compiler.CodeGeneratorOptions());
			_StringWriter.Close();
			this.CodeEditor_Text = _StringWriter.ToString();
		}

		private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, EventArgs e)
		{
			System.CodeDom.CodeMethodInvokeExpression _CodeMethod;
			if (sender != null && sender.Namespaces.Count > 0)
			{
				// Like the other parse handlers, this assumes the statements sit in the first
				// member of the first type of the first namespace.
				foreach (System.CodeDom.CodeStatement _CodeStatement in ((System.CodeDom.CodeMemberMethod) sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					// Only bare call statements are considered. Every matching one overwrites the
					// selection, so the last one wins.
					if (_CodeStatement is System.CodeDom.CodeExpressionStatement && ((System.CodeDom.CodeExpressionStatement) _CodeStatement).Expression is System.CodeDom.CodeMethodInvokeExpression)
					{
						_CodeMethod = (System.CodeDom.CodeMethodInvokeExpression) ((System.CodeDom.CodeExpressionStatement) _CodeStatement).Expression;
						if (Operators.CompareString(_CodeMethod.Method.MethodName, "ReportProgress", false) == 0 && _CodeMethod.Method.TargetObject is System.CodeDom.CodePropertyReferenceExpression)
						{
							// Me.Worker1.ReportProgress(...) gives "Me.Worker1". Otherwise only
							// the innermost property name is kept, so Variables.Worker1 gives
							// "Worker1".
							if (((System.CodeDom.CodePropertyReferenceExpression) _CodeMethod.Method.TargetObject).TargetObject is System.CodeDom.CodeThisReferenceExpression)
							{
								ControlsComboBox1.SetSelectedControl("Me." + ((System.CodeDom.CodePropertyReferenceExpression) _CodeMethod.Method.TargetObject).PropertyName);
							}
							else
							{
								ControlsComboBox1.SetSelectedControl(((System.CodeDom.CodePropertyReferenceExpression) _CodeMethod.Method.TargetObject).PropertyName);
							}
						}
					}
				}
			}
		}
	}
}
