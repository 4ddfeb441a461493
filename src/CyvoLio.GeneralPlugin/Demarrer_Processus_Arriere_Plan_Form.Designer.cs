using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Resources;
using System.Runtime.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin;

[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public partial class Demarrer_Processus_Arriere_Plan_Form : ActionForm
{

    // Form overrides dispose to clean up the component list.
    [DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components is not null)
            {
                components.Dispose();
            }
        }
        finally
        {
            base.Dispose(disposing);
        }
    }

    // Required by the Windows Form Designer

    // NOTE: The following procedure is required by the Windows Form Designer
    // It can be modified using the Windows Form Designer.  
    // Do not modify it using the code editor.
    [DebuggerStepThrough()]
    private void InitializeComponent()
    {
        var resources = new System.ComponentModel.ComponentResourceManager(typeof(Demarrer_Processus_Arriere_Plan_Form));
        Label1 = new System.Windows.Forms.Label();
        ValueEdit1 = new ValueEdit();
        Label2 = new System.Windows.Forms.Label();
        ControlsComboBox1 = new ControlsComboBox();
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
        this.ValueEdit1.Editor = ValueEdit.ValueType.Number;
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
        // ControlsComboBox1
        // 
        this.ControlsComboBox1.AllowResizeDropDown = true;
        this.ControlsComboBox1.CanSelectNoControl = false;
        this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
        this.ControlsComboBox1.ControlsTypesToShow = (StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
        this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
        resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
        this.ControlsComboBox1.Name = "ControlsComboBox1";
        this.ControlsComboBox1.Tools = null;
        // 
        // Demarrer_Processus_Arriere_Plan_Form
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.Icon_Windows = My.Resources.Resources.demarrer_backgroundworker;
        this.Name = "Demarrer_Processus_Arriere_Plan_Form";
        this.Title = "Démarrer un Processus d'arrière-plan";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    internal virtual System.Windows.Forms.Label Label1
    {
        get
        {
            return _Label1;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Label1 = value;
        }
    }

    internal virtual ValueEdit ValueEdit1
    {
        get
        {
            return _ValueEdit1;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _ValueEdit1 = value;
        }
    }

    internal virtual System.Windows.Forms.Label Label2
    {
        get
        {
            return _Label2;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Label2 = value;
        }
    }

    internal virtual ControlsComboBox ControlsComboBox1
    {
        get
        {
            return _ControlsComboBox1;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _ControlsComboBox1 = value;
        }
    }

    // Required by the Windows Form Designer
    private System.ComponentModel.IContainer components;

    [AccessedThroughProperty("Label1")]
    private System.Windows.Forms.Label _Label1;

    [AccessedThroughProperty("ValueEdit1")]
    private ValueEdit _ValueEdit1;

    [AccessedThroughProperty("Label2")]
    private System.Windows.Forms.Label _Label2;

    [AccessedThroughProperty("ControlsComboBox1")]
    private ControlsComboBox _ControlsComboBox1;
}
