using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CyvoLio.GeneralPlugin.My;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public partial class Renommer_Fichier_Form : CyvoLio.Plugins4.ActionForm
    {
        private System.ComponentModel.IContainer components;

        public Renommer_Fichier_Form()
        {
            base.OnOKButtonClicked += new OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            base.OnCancelButtonClicked += new OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            base.OnRefreshCodeButtonClick += new OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            base.OnParseCodeButtonClick += new OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);
            this.Load += new System.EventHandler(FonctionForm_Load);

            this.InitializeComponent();
        }

        /// <param name="disposing">True si disposing</param>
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

        // Remarque : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de codes.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new ComponentResourceManager(typeof(Renommer_Fichier_Form));
            this.Texte_Message_ActionTextBox = new CyvoLio.Plugins4.ActionTextBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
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
            this.Controls_Panel.Controls.Add(this.Label4);
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            this.Controls_Panel.Controls.Add(this.Texte_Message_ActionTextBox);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            // 
            // Texte_Message_ActionTextBox
            // 
            this.Texte_Message_ActionTextBox.IsReadOnly = false;
            resources.ApplyResources(this.Texte_Message_ActionTextBox, "Texte_Message_ActionTextBox");
            this.Texte_Message_ActionTextBox.Multiline = false;
            this.Texte_Message_ActionTextBox.Name = "Texte_Message_ActionTextBox";
            this.Texte_Message_ActionTextBox.Tools = null;
            this.Texte_Message_ActionTextBox.WordWrap = true;
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            // 
            // Label2
            // 
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            // 
            // Label4
            // 
            resources.ApplyResources(this.Label4, "Label4");
            this.Label4.Name = "Label4";
            // 
            // ActionTextBox1
            // 
            this.ActionTextBox1.IsReadOnly = false;
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.Multiline = false;
            this.ActionTextBox1.Name = "ActionTextBox1";
            this.ActionTextBox1.Tools = null;
            this.ActionTextBox1.WordWrap = true;
            // 
            // Renommer_Fichier_Form
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = My.Resources.Resources.Renommer_Fichier;
            this.Name = "Renommer_Fichier_Form";
            // 
            // Me
            // 
            this.Title = "Renommer un fichier";
            this.Center_Panel.ResumeLayout(false);
            this.Center_Panel.PerformLayout();
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        [AccessedThroughProperty("Label1")]
        private System.Windows.Forms.Label _Label1;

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

        [AccessedThroughProperty("Texte_Message_ActionTextBox")]
        private CyvoLio.Plugins4.ActionTextBox _Texte_Message_ActionTextBox;

        internal virtual CyvoLio.Plugins4.ActionTextBox Texte_Message_ActionTextBox
        {
            get
            {
                return _Texte_Message_ActionTextBox;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Texte_Message_ActionTextBox = value;
            }
        }

        [AccessedThroughProperty("Label2")]
        private System.Windows.Forms.Label _Label2;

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

        [AccessedThroughProperty("Label4")]
        private System.Windows.Forms.Label _Label4;

        internal virtual System.Windows.Forms.Label Label4
        {
            get
            {
                return _Label4;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label4 = value;
            }
        }

        [AccessedThroughProperty("ActionTextBox1")]
        private CyvoLio.Plugins4.ActionTextBox _ActionTextBox1;

        internal virtual CyvoLio.Plugins4.ActionTextBox ActionTextBox1
        {
            get
            {
                return _ActionTextBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ActionTextBox1 = value;
            }
        }
    }

}
