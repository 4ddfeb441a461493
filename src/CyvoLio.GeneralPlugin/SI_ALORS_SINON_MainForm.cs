/*
 * Edits the list of conditions for an if/then/else action and keeps them in two inherited
 * parameters. Param1 holds the joining operator, " AndAlso " or " OrElse ", and Param2 holds the
 * conditions as an XML-serialized Collection of Si_Alors_Sinon_Object. On load, the XML is read
 * back into list rows, and each row keeps its object in Tag and shows a summary built from
 * resource strings. The add, edit, delete and move buttons change those rows, and a separate
 * dialog collects each condition. The OK handler walks the rows in order to rebuild the XML, the
 * refresh handler walks them to produce Visual Basic code, and the current selection decides which
 * buttons are enabled.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CyvoLio.GeneralPlugin.My;
using CyvoLio.SZC.Windows_s;

namespace CyvoLio.GeneralPlugin
{
    public partial class Si_Alors_Sinon_MainForm : global::CyvoLio.Plugins4.ActionForm
    {
        /// <summary>
        /// Runs once when the form loads. It sets the resource texts, restores the operator choice
        /// and rows from Param1 and Param2, then sets the button states for the empty selection.
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString(("CancelButtonText"));
            this.Title = Variables.RM.GetString(("DisplayName"));
            this.Help_File = Variables.RM.GetString(("Help_File"));
            // The parse-code button is hidden, so this form only generates code from its rows and
            // never reads code back into them.
            this.ParseCode_Button_Visible = false;
            // The designer leaves RadioButton1 checked, so any Param1 other than exactly " OrElse
            // ", including null or empty, keeps AndAlso selected. The comparison is binary, so
            // case and the surrounding spaces matter.
            if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(this.Param1, " OrElse ", false) == 0)
            {
                this.RadioButton2.Checked = true;
            }
            // The VB string compare treats null as an empty string, so both tests reject the same
            // values. A null or empty Param2 means no stored conditions, and the list starts
            // empty.
            if ((global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(this.Param2, "", false) != 0) & (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(this.Param2, null, false) != 0))
            {
                // The serializer type must match the one used in the OK handler, or the stored XML
                // will not read back.
                var mySerializer = new System.Xml.Serialization.XmlSerializer(typeof(System.Collections.ObjectModel.Collection<Si_Alors_Sinon_Object>));
                var myStringReader = new System.IO.StringReader(this.Param2);
                System.Collections.ObjectModel.Collection<Si_Alors_Sinon_Object>
                myData = (System.Collections.ObjectModel.Collection<Si_Alors_Sinon_Object>)mySerializer.Deserialize(myStringReader);
                // Rows are added in collection order, and that order is the order in which the
                // conditions are later joined.
                foreach (Si_Alors_Sinon_Object myItem in myData)
                {
                    ListViewItem myLVI = new ListViewItem();
                    // The deserialized object itself lives in Tag, and the OK and refresh handlers
                    // read it back from there.
                    myLVI.Tag = myItem;
                    if (myItem.UseCustomVBCode)
                    {
                        // A row that uses custom code is summarized through the Designer_Text4
                        // format, with the code text as its only argument.
                        myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text4")), myItem.CustomVBCode);
                    }
                    else
                    {
                        // Param2 is a stored string holding an operator index from 0 to 6.
                        // Conversions.ToInteger throws on text that is not numeric. Any other
                        // number matches no case and leaves the row text empty.
                        switch (Conversions.ToInteger(myItem.Param2))
                        {
                            case 0:
                                {
                                    // The summary shows Param4 beside Param1. The generated code
                                    // in the refresh handler uses Param3 instead.
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), myItem.Param1, "=", myItem.Param4);
                                    break;
                                }
                            case 1:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), myItem.Param1, "<", myItem.Param4);
                                    break;
                                }
                            case 2:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), myItem.Param1, "<=", myItem.Param4);
                                    break;
                                }
                            case 3:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), myItem.Param1, ">", myItem.Param4);
                                    break;
                                }
                            case 4:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), myItem.Param1, "=>", myItem.Param4);
                                    break;
                                }
                            case 5:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), myItem.Param1, "<>", myItem.Param4);
                                    break;
                                }
                            case 6:
                                {
                                    // Index 6 takes its operator word from the Designer_Text3
                                    // resource, while the generated code writes " Is ".
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), myItem.Param1, Variables.RM.GetString(("Designer_Text3")), myItem.Param4);
                                    break;
                                }
                        }
                    }
                    ListView1.Items.Add(myLVI);
                }
                // The reader is disposed only when deserialization succeeds. An exception above
                // leaves the form loading with the rows added so far.
                myStringReader.Dispose();
                mySerializer = null;
            }
            // Called with null arguments so the buttons start in the no-selection state; nothing
            // is selected at this point.
            this.ListView1_Click(null, null);
            // SetWindowTheme and SendMessage act on the native list view, so they need its handle,
            // which reading Handle creates if it does not yet exist.
            User32.SetWindowTheme(ListView1.Handle, "explorer", null);
            User32.SendMessage(ListView1.Handle, 0x1036, 0x10000, 0x10000);
        }

        /// <summary>
        /// Commits the dialog. Param1 and Param2 are written only when at least one row exists, and
        /// the form closes with OK only then.
        /// </summary>
        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if ((this.ListView1.Items.Count == 0))
            {
                // With no rows, a warning is shown and the form stays open, leaving Param1 and
                // Param2 unchanged.
                Interaction.MsgBox(Variables.RM.GetString(("Formulaire_Incomplet")), MsgBoxStyle.Exclamation);
                return;
            }
            if (this.RadioButton1.Checked == true)
            {
                this.Param1 = " AndAlso ";
            }
            else
            {
                this.Param1 = " OrElse ";
            }
            // The collection is rebuilt from the row Tags in display order, so reordering or
            // deleting rows changes what is saved.
            var myData = new System.Collections.ObjectModel.Collection<Si_Alors_Sinon_Object>();
            foreach (ListViewItem myLVI in this.ListView1.Items)
            {
                myData.Add((Si_Alors_Sinon_Object)myLVI.Tag);
            }
            var mySerializer = new System.Xml.Serialization.XmlSerializer(typeof(System.Collections.ObjectModel.Collection<Si_Alors_Sinon_Object>));
            var myStringWriter = new System.IO.StringWriter();
            // Produces XML that the Load handler reads with a serializer of the same type.
            mySerializer.Serialize(myStringWriter, myData);
            this.Param2 = myStringWriter.ToString();
            mySerializer = null;
            myStringWriter.Dispose();
            myData.Clear();
            myData = null;
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }
        /// <summary>
        /// Closes with Cancel and leaves Param1 and Param2 as they were, so the caller keeps its
        /// previous parameters.
        /// </summary>
        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }
        /// <summary>
        /// Builds a Visual Basic If statement from the rows and places its text in CodeEditor_Text
        /// for display.
        /// </summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            var strWriter = new System.IO.StringWriter();
            string strCondition;
            string strAndOr;
            // Each condition is appended followed by the separator, and the last separator is cut
            // off after the loop. For example, rows "a = 1" and "b < 2" with AndAlso give "a = 1
            // AndAlso b < 2 AndAlso ", which is trimmed to "a = 1 AndAlso b < 2".
            strCondition = "";
            if (RadioButton1.Checked == true) {
                strAndOr = " AndAlso ";
            }
            else {
                strAndOr = " OrElse ";
            }
            foreach (ListViewItem myLVI in ListView1.Items) {
                Si_Alors_Sinon_Object myItem = (Si_Alors_Sinon_Object)myLVI.Tag;
                // Custom code is inserted as written, with no brackets, so a custom condition that
                // itself contains AndAlso or OrElse joins directly with its neighbours.
                if (myItem.UseCustomVBCode) {
                    strCondition = strCondition + myItem.CustomVBCode + strAndOr;
                }
                else {
                    // Same 0 to 6 operator index as the list summaries, but here the right-hand
                    // side is Param3. An index outside 0 to 6 adds nothing, not even a separator.
                    switch (Conversions.ToInteger(myItem.Param2)) {
                        case 0: {
                                strCondition = strCondition + myItem.Param1 + " = " + myItem.Param3 + strAndOr;
                                break;
                            }
                        case 1: {
                                strCondition = strCondition + myItem.Param1 + " < " + myItem.Param3 + strAndOr;
                                break;
                            }
                        case 2: {
                                strCondition = strCondition + myItem.Param1 + " <= " + myItem.Param3 + strAndOr;
                                break;
                            }
                        case 3: {
                                strCondition = strCondition + myItem.Param1 + " > " + myItem.Param3 + strAndOr;
                                break;
                            }
                        case 4: {
                                strCondition = strCondition + myItem.Param1 + " => " + myItem.Param3 + strAndOr;
                                break;
                            }
                        case 5: {
                                strCondition = strCondition + myItem.Param1 + " <> " + myItem.Param3 + strAndOr;
                                break;
                            }
                        case 6: {
                                strCondition = strCondition + myItem.Param1 + " Is " + myItem.Param3 + strAndOr;
                                break;
                            }
                    }
                }

                myItem = null;
            }
            var MyCondition = new System.CodeDom.CodeConditionStatement();
            // An empty list leaves strCondition empty, EndsWith is false, and the snippet stays
            // empty, so the generated If has no condition text.
            if (strCondition.EndsWith(strAndOr)) {
                strCondition = strCondition.Substring(0, strCondition.Length - strAndOr.Length);
            }
            // A snippet expression is emitted as raw text, so the provider does not check that the
            // condition is valid Visual Basic.
            MyCondition.Condition = new System.CodeDom.CodeSnippetExpression(strCondition);
            var VBCodeProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB");
            // The VB provider writes the condition statement as a Visual Basic If block, with
            // default generator options.
            VBCodeProvider.GenerateCodeFromStatement(MyCondition, strWriter, new System.CodeDom.Compiler.CodeGeneratorOptions());
            strWriter.Close();
            CodeEditor_Text = strWriter.ToString();
        }
        /// <summary>
        /// Sets the buttons from the selection. It is wired to Click and to SelectedIndexChanged,
        /// and Load also calls it directly.
        /// </summary>
        private void ListView1_Click(object sender, EventArgs e)
        {
            // With one row selected all four buttons are enabled, then Up is disabled on the first
            // row and Down on the last. In a 3-row list, selecting index 2 enables Up and disables
            // Down. In a 1-row list both are disabled.
            if (ListView1.SelectedItems.Count == 1)
            {
                Monter_Button2.Enabled = true;
                Descendre_Button5.Enabled = true;
                Modifier_Button3.Enabled = true;
                Supprimer_Button1.Enabled = true;
                if (ListView1.SelectedItems[0].Index == 0)
                {
                    Monter_Button2.Enabled = false;
                }

                if (ListView1.SelectedItems[0].Index == ListView1.Items.Count - 1)
                {
                    Descendre_Button5.Enabled = false;
                }

            }
            else if (ListView1.SelectedItems.Count == 0)
            {
                Monter_Button2.Enabled = false;
                Descendre_Button5.Enabled = false;
                Modifier_Button3.Enabled = false;
                Supprimer_Button1.Enabled = false;
            }
            else
            {
                // With several rows selected only Delete stays enabled, because the move and edit
                // actions each work on a single row.
                Monter_Button2.Enabled = false;
                Descendre_Button5.Enabled = false;
                Modifier_Button3.Enabled = false;
                Supprimer_Button1.Enabled = true;
            }
        }
        /// <summary>
        /// Swaps the selected row with its neighbour above (moveUp true) or below. It exchanges the
        /// Text and Tag of each subitem pair, then moves the selection to the neighbour row. The
        /// caller must ensure exactly one row is selected, because SelectedItems[0] is read without
        /// a check.
        /// </summary>
        private void MoveListViewItem(ref ListView lv, bool moveUp)
        {
            ListView _listview = lv;
            {
                int sourceIndex = _listview.SelectedItems[0].Index;
                if (moveUp)
                {
                    // The first row cannot move up, so the method returns with nothing changed.
                    if (sourceIndex == 0)
                    {
                        return;
                    }

                    // The source row is deselected before the swap and the target row is selected
                    // after it, so the selection follows the moved content.
                    _listview.Items[sourceIndex].Selected = false;
                    // Change Content
                    string lvs = "";
                    object o = null;
                    int SubItemIndex = 0;
                    // The loop runs over the source row's subitem count and indexes the neighbour
                    // with the same range. It relies on adjacent rows having at least as many
                    // subitems, which holds here because every row has one column.
                    var loopTo = _listview.Items[sourceIndex].SubItems.Count - 1;
                    for (SubItemIndex = 0; SubItemIndex <= loopTo; SubItemIndex++)
                    {
                        lvs = _listview.Items[sourceIndex - 1].SubItems[SubItemIndex].Text;
                        o = _listview.Items[sourceIndex - 1].SubItems[SubItemIndex].Tag;
                        _listview.Items[sourceIndex - 1].SubItems[SubItemIndex].Text = _listview.Items[sourceIndex].SubItems[SubItemIndex].Text;
                        _listview.Items[sourceIndex - 1].SubItems[SubItemIndex].Tag = _listview.Items[sourceIndex].SubItems[SubItemIndex].Tag;
                        _listview.Items[sourceIndex].SubItems[SubItemIndex].Text = lvs;
                        _listview.Items[sourceIndex].SubItems[SubItemIndex].Tag = o;
                    }

                    _listview.Items[sourceIndex - 1].Selected = true;
                    _listview.Refresh();
                    _listview.Focus();
                }
                else
                {
                    // The last row cannot move down, so the method returns with nothing changed.
                    if (sourceIndex == _listview.Items.Count - 1)
                    {
                        return;
                    }

                    _listview.Items[sourceIndex].Selected = false;
                    // Change Content
                    string lvs = "";
                    object o = null;
                    int SubItemIndex = 0;
                    var loopTo1 = _listview.Items[sourceIndex].SubItems.Count - 1;
                    for (SubItemIndex = 0; SubItemIndex <= loopTo1; SubItemIndex++)
                    {
                        lvs = _listview.Items[sourceIndex + 1].SubItems[SubItemIndex].Text;
                        o = _listview.Items[sourceIndex + 1].SubItems[SubItemIndex].Tag;
                        _listview.Items[sourceIndex + 1].SubItems[SubItemIndex].Text = _listview.Items[sourceIndex].SubItems[SubItemIndex].Text;
                        _listview.Items[sourceIndex + 1].SubItems[SubItemIndex].Tag = _listview.Items[sourceIndex].SubItems[SubItemIndex].Tag;
                        _listview.Items[sourceIndex].SubItems[SubItemIndex].Text = lvs;
                        _listview.Items[sourceIndex].SubItems[SubItemIndex].Tag = o;
                    }

                    _listview.Items[sourceIndex + 1].Selected = true;
                    _listview.Refresh();
                    _listview.Focus();
                }

            }
        }
        /// <summary>
        /// Opens the condition dialog and, on OK, appends a new row at the end of the list. Cancel
        /// adds nothing.
        /// </summary>
        private void Ajouter_Button4_Click(object sender, EventArgs e)
        {
            using (Si_Alors_Sinon_Form frm = new Si_Alors_Sinon_Form())
            {
                // The dialog receives this form's Tools before it is shown.
                frm.Tools = this.Tools;
                if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    ListViewItem myLVI = new ListViewItem();
                    // The object is built from five parameters plus the code-editor flag and text.
                    // It is the same object the OK handler later serializes.
                    myLVI.Tag = new Si_Alors_Sinon_Object(frm.Param1, frm.Param2, frm.Param3, frm.Param4, frm.Param5, frm.CodeEditor_Used, frm.CodeEditor_Text);
                    if (frm.CodeEditor_Used)
                    {
                        myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text4")), frm.CodeEditor_Text);
                    }
                    else
                    {
                        // Same 0 to 6 operator mapping as the Load handler. An unmatched index
                        // leaves the new row with empty text.
                        switch (Conversions.ToInteger(frm.Param2))
                        {
                            case 0:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "=", frm.Param4);
                                    break;
                                }
                            case 1:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "<", frm.Param4);
                                    break;
                                }
                            case 2:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "<=", frm.Param4);
                                    break;
                                }
                            case 3:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, ">", frm.Param4);
                                    break;
                                }
                            case 4:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "=>", frm.Param4);
                                    break;
                                }
                            case 5:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "<>", frm.Param4);
                                    break;
                                }
                            case 6:
                                {
                                    myLVI.Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, Variables.RM.GetString(("Designer_Text3")), frm.Param4);
                                    break;
                                }
                        }
                    }

                    ListView1.Items.Add(myLVI);
                }
            }
        }
        /// <summary>
        /// Edits the selected row through the condition dialog. It is also wired to the list's
        /// DoubleClick, so the single-selection check guards that path too.
        /// </summary>
        private void Modifier_Button3_Click(object sender, EventArgs e)
        {
            if ((this.ListView1.SelectedItems.Count == 1))
            {
                using (var frm = new Si_Alors_Sinon_Form())
                {
                    frm.Tools = this.Tools;
                    var myData = (Si_Alors_Sinon_Object)ListView1.SelectedItems[0].Tag;
                    frm.Param1 = myData.Param1;
                    frm.Param2 = myData.Param2;
                    frm.Param3 = myData.Param3;
                    frm.Param4 = myData.Param4;
                    frm.Param5 = myData.Param5;
                    // Both CodeEditor_Shown and CodeEditor_Used come from UseCustomVBCode, so a
                    // custom-code condition reopens with its editor visible.
                    frm.CodeEditor_Shown = myData.UseCustomVBCode;
                    frm.CodeEditor_Used = myData.UseCustomVBCode;
                    frm.CodeEditor_Text = myData.CustomVBCode;
                    myData = null;
                    if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        // The object in Tag is changed in place, so the row and the data saved on
                        // OK stay in step without replacing the Tag.
                        var myData1 = (Si_Alors_Sinon_Object)ListView1.SelectedItems[0].Tag;
                        myData1.Param1 = frm.Param1;
                        myData1.Param2 = frm.Param2;
                        myData1.Param3 = frm.Param3;
                        myData1.Param4 = frm.Param4;
                        myData1.Param5 = frm.Param5;
                        myData1.UseCustomVBCode = frm.CodeEditor_Used;
                        myData1.CustomVBCode = frm.CodeEditor_Text;
                        myData1 = null;
                        if (frm.CodeEditor_Used)
                        {
                            ListView1.SelectedItems[0].Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text4")), frm.CodeEditor_Text);
                        }
                        else
                        {
                            // The row text is rebuilt with the same operator mapping as when
                            // adding. An index outside 0 to 6 keeps the previous text while the
                            // object changes.
                            switch (Conversions.ToInteger(frm.Param2))
                            {
                                case 0:
                                    {
                                        ListView1.SelectedItems[0].Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "=", frm.Param4);
                                        break;
                                    }

                                case 1:
                                    {
                                        ListView1.SelectedItems[0].Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "<", frm.Param4);
                                        break;
                                    }

                                case 2:
                                    {
                                        ListView1.SelectedItems[0].Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "<=", frm.Param4);
                                        break;
                                    }

                                case 3:
                                    {
                                        ListView1.SelectedItems[0].Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, ">", frm.Param4);
                                        break;
                                    }

                                case 4:
                                    {
                                        ListView1.SelectedItems[0].Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "=>", frm.Param4);
                                        break;
                                    }

                                case 5:
                                    {
                                        ListView1.SelectedItems[0].Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, "<>", frm.Param4);
                                        break;
                                    }

                                case 6:
                                    {
                                        ListView1.SelectedItems[0].Text = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString(("Designer_Text")), frm.Param1, Variables.RM.GetString(("Designer_Text3")), frm.Param4);
                                        break;
                                    }
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Removes every selected row together with the object held in its Tag, so the removed
        /// conditions drop out of the next save and of the generated code.
        /// </summary>
        private void Supprimer_Button1_Click(object sender, EventArgs e)
        {
            if (ListView1.SelectedItems.Count > 0)
            {
                foreach (ListViewItem myItem in ListView1.SelectedItems)
                {
                    myItem.Remove();
                }
            }
        }

        /// <summary>
        /// Moves the selected row up when exactly one row is selected, and otherwise disables both
        /// move buttons.
        /// </summary>
        private void Monter_Button2_Click(object sender, EventArgs e)
        {
            if ((ListView1.SelectedItems.Count == 1))
            {
                // Liste élément selectionné
                var mylistviewforparams = ListView1;
                // The list is passed by reference and then assigned back to ListView1. That
                // assignment goes through the property setter, which unhooks the list's three
                // handlers and hooks them again on the same instance, so the net wiring is
                // unchanged.
                this.MoveListViewItem(ref mylistviewforparams, true);
                ListView1 = mylistviewforparams;
            }
            else
            {
                Monter_Button2.Enabled = false;
                Descendre_Button5.Enabled = false;
            }
        }

        /// <summary>
        /// Mirror of the move-up handler: it moves the selected row down when exactly one row is
        /// selected.
        /// </summary>
        private void Descendre_Button5_Click(object sender, EventArgs e)
        {
            if ((ListView1.SelectedItems.Count == 1))
            {
                // Liste élément selectionné
                var mylistviewforparams = ListView1;
                this.MoveListViewItem(ref mylistviewforparams, false);
                ListView1 = mylistviewforparams;
            }
            else
            {
                Monter_Button2.Enabled = false;
                Descendre_Button5.Enabled = false;
            }
        }
    }

}
