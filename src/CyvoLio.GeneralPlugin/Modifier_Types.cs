/*
 * Runs a dialog where the user names a type and builds a list of property names for it, then
 * closes with DialogResult OK or Cancel. The type name is kept free of spaces in two steps:
 * keystrokes are filtered as they are typed, and the OK handler strips any spaces that remain and
 * refuses an empty result with a warning. The add button gives each new row a free default name
 * and opens it for in-place editing at once. Every rename, of a new or an old row, passes through
 * one validation handler that rejects a fixed set of characters (mostly punctuation and symbols),
 * spaces and duplicate texts. Accepted names also get an item key, prefixed with an underscore
 * when the name starts with a digit, and the add button uses those keys to find a free default
 * name.
 */
using System;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.SZC.Windows_s;
using CyvoLio.SZVB;
using CyvoLio.SZVB.VistaDialog;

namespace CyvoLio.GeneralPlugin
{
    public partial class Modifier_Types : AeroWindowsForm
    {
        /// <summary>
        /// Builds the dialog. The Load, Cancel and OK handlers are attached here, before
        /// InitializeComponent. The KeyPress, Click and AfterLabelEdit handlers are attached by the
        /// designer property setters when InitializeComponent assigns the controls.
        /// </summary>
        public Modifier_Types()
        {
            // Each dialog instance gets its own three subscriptions here. The handlers in this
            // form store nothing outside the form's own controls and its DialogResult, so two open
            // instances do not affect each other's rows or names.
            Load += Gestionnaire_Variables_Load;
            // The Cancel handler closes without looking at the name box or the rows, so nothing is
            // validated on that path and even an empty name can be cancelled.
            OnCancelButtonClicked += Ajouter_Variables_OnCancelButtonClicked;
            // The OK handler is the only place in this code that sets DialogResult.OK, and only
            // after its name check passes. An OK result therefore comes with a non-empty name in
            // the box that contains no plain spaces.
            OnOKButtonClicked += Ajouter_Variables_OnOKButtonClicked;
            // Must stay in the constructor. Without it the property setters never run, so the text
            // box, the two buttons and the list view would have no handlers.
            InitializeComponent();
        }

        /// <summary>
        /// Runs once the form is loaded, when ListView1 already has a window handle for the native
        /// calls below.
        /// </summary>
        private void Gestionnaire_Variables_Load(object sender, EventArgs e)
        {
            // Gives the list view the same native theme as the system file explorer. It needs the
            // handle, so it cannot move into the constructor.
            User32.SetWindowTheme(ListView1.Handle, "explorer", null);
            // Sent straight after the theme call to the same list view handle. Like that call it
            // needs a live window handle, so it also belongs in Load and not in the constructor.
            User32.SendMessage(ListView1.Handle, 4150, 65536, 65536);
            // Replaces the designer's fixed "Annuler" caption with the localized text, so the
            // Cancel button follows the resource language rather than the designer value.
            CancelButtonText = Variables.RM.GetString("CancelButtonText");
        }

        /// <summary>
        /// Blocks typing a space in the type name, since the name must contain no spaces. It only
        /// filters keystrokes; pasted text can still bring spaces in, which the OK handler removes.
        /// </summary>
        private void Nom_KryptonTextBox1_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            // Only the plain space character (U+0020) is compared. The OK handler's Replace and
            // Trim also act on that one character, so all three steps agree on what counts as a
            // space.
            if (e.KeyChar == ' ')
            {
                // Marking the key as handled drops the character before it reaches the text box.
                e.Handled = true;
            }
            else
            {
                // Leaves every other key, Backspace included, to the text box. False is also the
                // starting value of Handled, so this branch only makes the choice explicit.
                e.Handled = false;
            }
        }

        /// <summary>
        /// Cancel closes the dialog with DialogResult.Cancel. The caller can use that to ignore the
        /// type name and the property list.
        /// </summary>
        private void Ajouter_Variables_OnCancelButtonClicked(object sender, EventArgs e)
        {
            // Set before Close so the value is already in place when the form shuts. The type name
            // and the rows are left as they are, not cleared, on this path.
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
            // Nothing is checked before closing, unlike the OK path, so the dialog can always be
            // left this way whatever state the name box and rows are in.
            Close();
        }

        /// <summary>
        /// Accepts the dialog only when the type name is non-empty after all spaces are removed.
        /// Otherwise a warning is shown and the dialog stays open with its DialogResult unchanged.
        /// </summary>
        private void Ajouter_Variables_OnOKButtonClicked(object sender, EventArgs e)
        {
            // Writes the space-free text back into the box, so the caller reads the cleaned name.
            // For example, " My Type " becomes "MyType". This also catches spaces that arrived by
            // pasting.
            Nom_KryptonTextBox1.Text = Nom_KryptonTextBox1.Text.Replace(" ", null);
            // After line 292 no spaces remain, so this check in practice only rejects an empty
            // name.
            if (!string.IsNullOrEmpty(Nom_KryptonTextBox1.Text.Trim(' ')))
            {
                // Reached for names such as "MyType" after cleanup. A box that held only spaces,
                // for example "   ", was turned into an empty string above and goes to the warning
                // branch instead.
                DialogResult = System.Windows.Forms.DialogResult.OK;
                // Close follows DialogResult, in the same order as the Cancel handler, so the
                // caller gets OK with the cleaned text still in the box.
                Close();
            }
            else
            {
                // A new warning dialog is built for each failed attempt, so pressing OK again with
                // an empty name builds and shows another one.
                var MD = new VDialog();
                {
                    // The warning is given no owner window.
                    MD.Owner = null;
                    // A single Close button is offered because the user has nothing to decide.
                    // Show is called as a statement below, so the button pressed does not change
                    // what happens next.
                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                    // Warning icon here. The rename rejections further down use the Error icon, so
                    // this is the only warning-level message in the form.
                    MD.MainIcon = VDialogIcon.Warning;
                    // Content14 is read from the resource set behind Variables.RM, so the wording
                    // of this message is changed in the resources, not in this method.
                    MD.Content = Variables.RM.GetString("Content14");
                    // MainInstruction11 is the same heading used by every rename rejection, so all
                    // messages from this dialog share one heading and differ only in their content
                    // text.
                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                    // The title comes from the running application's assembly information, not
                    // from this form's caption.
                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                    // Nothing runs after Show in this branch. The user is back in the form with
                    // the now empty box, and the next OK click repeats the whole cleanup and
                    // check.
                    MD.Show();
                }
            }
        }

        /// <summary>
        /// Adds a new property row with a default name not yet used as a key, then opens it for
        /// renaming. The old selection is cleared first, so only the new row ends up selected.
        /// </summary>
        private void Button1_Click(object sender, EventArgs e)
        {
            // Without this, rows selected before the click would stay selected next to the new one
            // in a list that allows several selections, and a following remove click would delete
            // them as well.
            ListView1.SelectedItems.Clear();
            var item = new System.Windows.Forms.ListViewItem();
            // Selected is set while the item is still detached from any list. The list view
            // applies it when the item is added further down.
            item.Selected = true;
            int nomDeColonne;
            // The numbering starts at 1 on every click, not after the highest existing number.
            // Gaps are reused. For example, with New_Property1 and New_Property3 present, the new
            // row becomes New_Property2.
            nomDeColonne = 1;
            // With the counter at 1 this gives "New_Property1". Name is copied from Text so that
            // the key lookup in the loop tests the same string that will be shown.
            item.Text = "New_Property" + Conversions.ToString(nomDeColonne);
            item.Name = item.Text;

            // Raises the number until no item has a matching key. The loop ends because the list
            // holds only a finite number of items.
            while (true)
            {
                // ContainsKey looks at item Name, not Text. Name and Text are kept equal for
                // default rows. A row renamed to a name starting with a digit has the key "_" plus
                // its text, so that key is what counts here.
                if (ListView1.Items.ContainsKey(item.Text))
                {
                    // Moves up one step for each key already taken. With New_Property1 and
                    // New_Property2 present, the counter goes 1, 2, 3 and the row is named
                    // New_Property3.
                    nomDeColonne += 1;
                    // ContainsKey on a list view item collection ignores case. A row whose key is
                    // "new_property2" therefore also makes this step move on to 3.
                    item.Text = "New_Property" + Conversions.ToString(nomDeColonne);
                    // Name is kept in step with Text on every pass, because the loop's test uses
                    // the Text value as the key to look up and the row is stored with its Name as
                    // the key.
                    item.Name = item.Text;
                }
                else
                {
                    // Repeats the values already set, so Text and Name leave the loop equal.
                    item.Text = "New_Property" + Conversions.ToString(nomDeColonne);
                    item.Name = item.Text;
                    // The loop's only exit. Reaching it means the counter names a key that no
                    // current row holds.
                    break;
                }
            }

            // The row must be added to the list before BeginEdit, because label editing only works
            // on an item that belongs to a list view.
            ListView1.Items.Add(item);
            // Starts in-place editing straight away. On commit this goes through
            // ListView3_AfterLabelEdit, so default names pass the same validation as user input.
            item.BeginEdit();
        }

        /// <summary>
        /// Removes every selected row. Nothing happens when no row is selected.
        /// </summary>
        private void Button2_Click(object sender, EventArgs e)
        {
            // SelectedIndices and SelectedItems describe the same selection, so this count is zero
            // exactly when the loop below would have nothing to visit.
            if (ListView1.SelectedIndices.Count > 0)
            {
                // Removing a row also removes its key from the lookup. Its default name, such as
                // New_Property2, becomes free again for the add button.
                foreach (System.Windows.Forms.ListViewItem item in ListView1.SelectedItems)
                    item.Remove();
            }
        }

        /// <summary>
        /// Validates a renamed property before the list view commits the new text. Setting
        /// e.CancelEdit keeps the previous text. Checks run in a fixed order, and only the first
        /// failing check shows its error dialog.
        /// </summary>
        private void ListView3_AfterLabelEdit(object sender, System.Windows.Forms.LabelEditEventArgs e)
        {
            // e.Label is null when editing ends without a change, for example when the user
            // presses Escape. An empty label is treated the same way: both are cancelled silently
            // at line 1057 with no message.
            if (!string.IsNullOrEmpty(e.Label))
            {
                // Each nested check rejects one forbidden character. All of them lead to the same
                // Content8 error, so adding a character only needs another level with the same
                // else branch.
                if (e.Label.Contains("?") == false)
                {
                    // Each test looks anywhere in the label, not only at its start or end, so
                    // ",x", "x," and "x,y" are all refused.
                    if (e.Label.Contains(",") == false)
                    {
                        // The tests are separate Contains calls run one after another, so a label
                        // that passes is scanned once per character, 35 times in all.
                        if (e.Label.Contains(":") == false)
                        {
                            // The @ prefix on "/" makes no difference for this character. The
                            // value is a one-character string like the others.
                            if (e.Label.Contains(@"/") == false)
                            {
                                if (e.Label.Contains(@"!") == false)
                                {
                                    // § is outside ASCII. Contains compares characters exactly, so
                                    // this test matches only this one character.
                                    if (e.Label.Contains("§") == false)
                                    {
                                        if (e.Label.Contains(@"|") == false)
                                        {
                                            // The hyphen is refused. The underscore, used in the
                                            // default New_Property names, appears in no test and
                                            // stays allowed.
                                            if (e.Label.Contains("-") == false)
                                            {
                                                if (e.Label.Contains("&") == false)
                                                {
                                                    if (e.Label.Contains("#") == false)
                                                    {
                                                        if (e.Label.Contains("'") == false)
                                                        {
                                                            // Each bracket character is tested on its own: {
                                                            // here and } much later, and likewise ( with ) and [
                                                            // with ]. A label holding only one half of a pair is
                                                            // still refused.
                                                            if (e.Label.Contains("{") == false)
                                                            {
                                                                if (e.Label.Contains("(") == false)
                                                                {
                                                                    if (e.Label.Contains("[") == false)
                                                                    {
                                                                        // @"\" is a verbatim string, so it holds a single
                                                                        // backslash. Without the @ the same literal would
                                                                        // have to be written "\\".
                                                                        if (e.Label.Contains(@"\") == false)
                                                                        {
                                                                            // Besides punctuation, three letters are refused: ç
                                                                            // here, and ù and µ further in. Other accented
                                                                            // letters, such as é or à, are not tested and pass,
                                                                            // so "Prénom" gets through the character checks.
                                                                            if (e.Label.Contains("ç") == false)
                                                                            {
                                                                                if (e.Label.Contains("^") == false)
                                                                                {
                                                                                    if (e.Label.Contains(")") == false)
                                                                                    {
                                                                                        if (e.Label.Contains("@") == false)
                                                                                        {
                                                                                            if (e.Label.Contains("]") == false)
                                                                                            {
                                                                                                // Digits are not tested anywhere in this chain, so
                                                                                                // "Value2" passes. A leading digit is handled
                                                                                                // separately once the label is accepted.
                                                                                                if (e.Label.Contains("=") == false)
                                                                                                {
                                                                                                    if (e.Label.Contains("+") == false)
                                                                                                    {
                                                                                                        if (e.Label.Contains("}") == false)
                                                                                                        {
                                                                                                            // Three currency signs are tested from here: $, then
                                                                                                            // £, then ¤. Others, such as €, are not in the list
                                                                                                            // and pass.
                                                                                                            if (e.Label.Contains("$") == false)
                                                                                                            {
                                                                                                                if (e.Label.Contains("£") == false)
                                                                                                                {
                                                                                                                    if (e.Label.Contains("¤") == false)
                                                                                                                    {
                                                                                                                        if (e.Label.Contains("ù") == false)
                                                                                                                        {
                                                                                                                            if (e.Label.Contains("%") == false)
                                                                                                                            {
                                                                                                                                if (e.Label.Contains("*") == false)
                                                                                                                                {
                                                                                                                                    if (e.Label.Contains("µ") == false)
                                                                                                                                    {
                                                                                                                                        // < and > are tested one after the other, so a label
                                                                                                                                        // like "List<int>" stops at the first of them.
                                                                                                                                        if (e.Label.Contains("<") == false)
                                                                                                                                        {
                                                                                                                                            if (e.Label.Contains(">") == false)
                                                                                                                                            {
                                                                                                                                                // A dot is refused, so a dotted path such as
                                                                                                                                                // "Address.Street" cannot be entered as one property
                                                                                                                                                // name.
                                                                                                                                                if (e.Label.Contains(".") == false)
                                                                                                                                                {
                                                                                                                                                    if (e.Label.Contains(";") == false)
                                                                                                                                                    {
                                                                                                                                                        // The space check is the innermost character test. A
                                                                                                                                                        // label passes this point only when it contains none
                                                                                                                                                        // of the characters listed above.
                                                                                                                                                        if (e.Label.Contains(" ") == false)
                                                                                                                                                        {
                                                                                                                                                            // Duplicate check against the other rows. It
                                                                                                                                                            // compares Text with ==, which is ordinal and
                                                                                                                                                            // case-sensitive, so "Name" and "name" can both
                                                                                                                                                            // exist. The edited row is skipped by index, so
                                                                                                                                                            // keeping the current name is allowed.
                                                                                                                                                            foreach (System.Windows.Forms.ListViewItem item in ListView1.Items)
                                                                                                                                                            {
                                                                                                                                                                // Compares Text, not the Name key. A row shown as
                                                                                                                                                                // "2D" with key "_2D" clashes with a new label "2D"
                                                                                                                                                                // but not with "_2D". The non-short-circuit &
                                                                                                                                                                // evaluates both comparisons for each row, with the
                                                                                                                                                                // same outcome as &&. Example: with rows "A" at
                                                                                                                                                                // index 0 and "B" at index 1, renaming row 1 to "A"
                                                                                                                                                                // matches row 0, since 0 differs from 1, and is
                                                                                                                                                                // refused.
                                                                                                                                                                if (item.Text == e.Label & item.Index != e.Item)
                                                                                                                                                                {
                                                                                                                                                                    // The duplicate check runs only after all character
                                                                                                                                                                    // tests pass. A label that is both a duplicate and
                                                                                                                                                                    // contains, say, a dot gets the Content8 character
                                                                                                                                                                    // message instead of this one.
                                                                                                                                                                    var MD4 = new VDialog();
                                                                                                                                                                    {
                                                                                                                                                                        MD4.Owner = null;
                                                                                                                                                                        // One Close button. The edit is cancelled below
                                                                                                                                                                        // whatever the user presses.
                                                                                                                                                                        MD4.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                                                        // Error icon, as for the character rejections. Only
                                                                                                                                                                        // the OK handler's empty-name message uses Warning.
                                                                                                                                                                        MD4.MainIcon = VDialogIcon.Error;
                                                                                                                                                                        // Content9 gets the rejected label as its format
                                                                                                                                                                        // argument.
                                                                                                                                                                        MD4.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content9"), e.Label);
                                                                                                                                                                        // Same heading as the character errors, so only the
                                                                                                                                                                        // content line tells the user whether the problem
                                                                                                                                                                        // was a duplicate or a character.
                                                                                                                                                                        MD4.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                                                        MD4.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                                                        // Show is called as a statement. Nothing is read
                                                                                                                                                                        // back from the dialog before the edit is cancelled
                                                                                                                                                                        // below.
                                                                                                                                                                        MD4.Show();
                                                                                                                                                                    }

                                                                                                                                                                    // Stops at the first clash, so only one duplicate
                                                                                                                                                                    // message is shown.
                                                                                                                                                                    e.CancelEdit = true;
                                                                                                                                                                    break;
                                                                                                                                                                }
                                                                                                                                                            }
                                                                                                                                                        }
                                                                                                                                                        else
                                                                                                                                                        {
                                                                                                                                                            // Space branch, the last of the character tests:
                                                                                                                                                            // "First Name" reaches this point after passing
                                                                                                                                                            // every other test. The keystroke filter in this
                                                                                                                                                            // code belongs to the name box, not to the row label
                                                                                                                                                            // editor, so a space in a row label is caught only
                                                                                                                                                            // here, when the edit is committed.
                                                                                                                                                            var MD = new VDialog();
                                                                                                                                                            {
                                                                                                                                                                MD.Owner = null;
                                                                                                                                                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                                                // Error icon, set the same way in every rejection
                                                                                                                                                                // branch of this handler.
                                                                                                                                                                MD.MainIcon = VDialogIcon.Error;
                                                                                                                                                                // Content8 is formatted without arguments, so its
                                                                                                                                                                // text is shown as stored.
                                                                                                                                                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                                                MD.Show();
                                                                                                                                                            }

                                                                                                                                                            // This flag is what actually refuses the label; the
                                                                                                                                                            // dialog above only informs the user. Once it is
                                                                                                                                                            // true, the key update after the chain is skipped as
                                                                                                                                                            // well.
                                                                                                                                                            e.CancelEdit = true;
                                                                                                                                                        }
                                                                                                                                                    }
                                                                                                                                                    else
                                                                                                                                                    {
                                                                                                                                                        // Semicolon branch, for example "a;b". This is the
                                                                                                                                                        // last punctuation test; only the space test lies
                                                                                                                                                        // beyond it.
                                                                                                                                                        var MD = new VDialog();
                                                                                                                                                        {
                                                                                                                                                            MD.Owner = null;
                                                                                                                                                            // A single Close button, since the edit is cancelled
                                                                                                                                                            // below whatever the user presses and the dialog
                                                                                                                                                            // offers no choice.
                                                                                                                                                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                                            MD.MainIcon = VDialogIcon.Error;
                                                                                                                                                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                                            // Every message from this form takes the same
                                                                                                                                                            // application title, so the title bar does not show
                                                                                                                                                            // which check raised it.
                                                                                                                                                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                                            MD.Show();
                                                                                                                                                        }

                                                                                                                                                        // Leaves the row's Text as it was. Because the flag
                                                                                                                                                        // is now true, the key update after the chain is
                                                                                                                                                        // also skipped, so Text and Name stay as they were.
                                                                                                                                                        e.CancelEdit = true;
                                                                                                                                                    }
                                                                                                                                                }
                                                                                                                                                else
                                                                                                                                                {
                                                                                                                                                    // Dot branch: "Address.Street" passes the 32 earlier
                                                                                                                                                    // tests and ends here.
                                                                                                                                                    var MD = new VDialog();
                                                                                                                                                    {
                                                                                                                                                        MD.Owner = null;
                                                                                                                                                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                                        MD.MainIcon = VDialogIcon.Error;
                                                                                                                                                        // string.Format with no arguments still parses the
                                                                                                                                                        // resource text as a format string, so any literal
                                                                                                                                                        // braces in Content8 must be doubled or the call
                                                                                                                                                        // throws a FormatException.
                                                                                                                                                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                                        MD.Show();
                                                                                                                                                    }

                                                                                                                                                    e.CancelEdit = true;
                                                                                                                                                }
                                                                                                                                            }
                                                                                                                                            else
                                                                                                                                            {
                                                                                                                                                // Greater-than branch. Only labels with > and no <
                                                                                                                                                // get here, such as "a>b", because any label
                                                                                                                                                // containing < already stopped one test earlier.
                                                                                                                                                var MD = new VDialog();
                                                                                                                                                {
                                                                                                                                                    MD.Owner = null;
                                                                                                                                                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                                    MD.MainIcon = VDialogIcon.Error;
                                                                                                                                                    MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                                    // Show is called as a statement, and the handler
                                                                                                                                                    // goes straight on to cancel the edit when it
                                                                                                                                                    // returns.
                                                                                                                                                    MD.Show();
                                                                                                                                                }

                                                                                                                                                e.CancelEdit = true;
                                                                                                                                            }
                                                                                                                                        }
                                                                                                                                        else
                                                                                                                                        {
                                                                                                                                            // Less-than branch: "List<int>" stops here before
                                                                                                                                            // its > is checked.
                                                                                                                                            var MD = new VDialog();
                                                                                                                                            {
                                                                                                                                                MD.Owner = null;
                                                                                                                                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                                MD.MainIcon = VDialogIcon.Error;
                                                                                                                                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                                MD.Show();
                                                                                                                                            }

                                                                                                                                            e.CancelEdit = true;
                                                                                                                                        }
                                                                                                                                    }
                                                                                                                                    else
                                                                                                                                    {
                                                                                                                                        // µ branch, for a label such as "µs". The letter is
                                                                                                                                        // caught wherever it stands in the label.
                                                                                                                                        var MD = new VDialog();
                                                                                                                                        {
                                                                                                                                            MD.Owner = null;
                                                                                                                                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                            MD.MainIcon = VDialogIcon.Error;
                                                                                                                                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                            MD.Show();
                                                                                                                                        }

                                                                                                                                        e.CancelEdit = true;
                                                                                                                                    }
                                                                                                                                }
                                                                                                                                else
                                                                                                                                {
                                                                                                                                    // Asterisk branch, for example "a*b", after 28
                                                                                                                                    // earlier tests have passed.
                                                                                                                                    var MD = new VDialog();
                                                                                                                                    {
                                                                                                                                        MD.Owner = null;
                                                                                                                                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                        MD.MainIcon = VDialogIcon.Error;
                                                                                                                                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                        MD.Show();
                                                                                                                                    }

                                                                                                                                    e.CancelEdit = true;
                                                                                                                                }
                                                                                                                            }
                                                                                                                            else
                                                                                                                            {
                                                                                                                                // Percent sign branch, for example "rate%".
                                                                                                                                var MD = new VDialog();
                                                                                                                                {
                                                                                                                                    MD.Owner = null;
                                                                                                                                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                    MD.MainIcon = VDialogIcon.Error;
                                                                                                                                    MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                    MD.Show();
                                                                                                                                }

                                                                                                                                e.CancelEdit = true;
                                                                                                                            }
                                                                                                                        }
                                                                                                                        else
                                                                                                                        {
                                                                                                                            // ù branch: "où" is refused here. As with ç, only
                                                                                                                            // the lowercase form is tested, so Ù passes the
                                                                                                                            // chain.
                                                                                                                            var MD = new VDialog();
                                                                                                                            {
                                                                                                                                MD.Owner = null;
                                                                                                                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                                MD.MainIcon = VDialogIcon.Error;
                                                                                                                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                                MD.Show();
                                                                                                                            }

                                                                                                                            e.CancelEdit = true;
                                                                                                                        }
                                                                                                                    }
                                                                                                                    else
                                                                                                                    {
                                                                                                                        // Generic currency sign branch, for any label
                                                                                                                        // containing ¤, the last of the three currency
                                                                                                                        // tests.
                                                                                                                        var MD = new VDialog();
                                                                                                                        {
                                                                                                                            MD.Owner = null;
                                                                                                                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                            MD.MainIcon = VDialogIcon.Error;
                                                                                                                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                            MD.Show();
                                                                                                                        }

                                                                                                                        e.CancelEdit = true;
                                                                                                                    }
                                                                                                                }
                                                                                                                else
                                                                                                                {
                                                                                                                    // Pound sign branch, for example "£value", reached
                                                                                                                    // after the dollar test passed.
                                                                                                                    var MD = new VDialog();
                                                                                                                    {
                                                                                                                        MD.Owner = null;
                                                                                                                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                        MD.MainIcon = VDialogIcon.Error;
                                                                                                                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                        MD.Show();
                                                                                                                    }

                                                                                                                    e.CancelEdit = true;
                                                                                                                }
                                                                                                            }
                                                                                                            else
                                                                                                            {
                                                                                                                // Dollar sign branch, for example "$total", the
                                                                                                                // first currency test in the chain.
                                                                                                                var MD = new VDialog();
                                                                                                                {
                                                                                                                    MD.Owner = null;
                                                                                                                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                    MD.MainIcon = VDialogIcon.Error;
                                                                                                                    MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                    MD.Show();
                                                                                                                }

                                                                                                                e.CancelEdit = true;
                                                                                                            }
                                                                                                        }
                                                                                                        else
                                                                                                        {
                                                                                                            // Closing brace branch. Only labels with no opening
                                                                                                            // brace get this far, such as "x}", since { is
                                                                                                            // tested much earlier.
                                                                                                            var MD = new VDialog();
                                                                                                            {
                                                                                                                MD.Owner = null;
                                                                                                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                                MD.MainIcon = VDialogIcon.Error;
                                                                                                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                                MD.Show();
                                                                                                            }

                                                                                                            e.CancelEdit = true;
                                                                                                        }
                                                                                                    }
                                                                                                    else
                                                                                                    {
                                                                                                        // Plus sign branch: "C++" is refused here. Its
                                                                                                        // letter passes the earlier tests, and the first +
                                                                                                        // stops it.
                                                                                                        var MD = new VDialog();
                                                                                                        {
                                                                                                            MD.Owner = null;
                                                                                                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                            MD.MainIcon = VDialogIcon.Error;
                                                                                                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                            MD.Show();
                                                                                                        }

                                                                                                        e.CancelEdit = true;
                                                                                                    }
                                                                                                }
                                                                                                else
                                                                                                {
                                                                                                    // Equals sign branch, for example "a=b". Twenty
                                                                                                    // earlier tests have passed by this point.
                                                                                                    var MD = new VDialog();
                                                                                                    {
                                                                                                        MD.Owner = null;
                                                                                                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                        MD.MainIcon = VDialogIcon.Error;
                                                                                                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                        MD.Show();
                                                                                                    }

                                                                                                    e.CancelEdit = true;
                                                                                                }
                                                                                            }
                                                                                            else
                                                                                            {
                                                                                                // Closing square bracket branch. Only labels without
                                                                                                // [ get here, such as "x]".
                                                                                                var MD = new VDialog();
                                                                                                {
                                                                                                    MD.Owner = null;
                                                                                                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                    MD.MainIcon = VDialogIcon.Error;
                                                                                                    MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                    MD.Show();
                                                                                                }

                                                                                                e.CancelEdit = true;
                                                                                            }
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            // At sign branch, for example "user@host". It is
                                                                                            // reached only after the ç, caret and closing
                                                                                            // parenthesis tests have also passed.
                                                                                            var MD = new VDialog();
                                                                                            {
                                                                                                MD.Owner = null;
                                                                                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                                MD.MainIcon = VDialogIcon.Error;
                                                                                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                                MD.Show();
                                                                                            }

                                                                                            e.CancelEdit = true;
                                                                                        }
                                                                                    }
                                                                                    else
                                                                                    {
                                                                                        // Closing parenthesis branch. Only labels without
                                                                                        // any ( get this far, such as "x)", since every
                                                                                        // label containing ( already stopped at the opening
                                                                                        // parenthesis test.
                                                                                        var MD = new VDialog();
                                                                                        {
                                                                                            MD.Owner = null;
                                                                                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                            MD.MainIcon = VDialogIcon.Error;
                                                                                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                            MD.Show();
                                                                                        }

                                                                                        e.CancelEdit = true;
                                                                                    }
                                                                                }
                                                                                else
                                                                                {
                                                                                    // Caret branch, for example "x^2". The digit in it
                                                                                    // causes no trouble; only the caret is refused.
                                                                                    var MD = new VDialog();
                                                                                    {
                                                                                        MD.Owner = null;
                                                                                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                        MD.MainIcon = VDialogIcon.Error;
                                                                                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                        MD.Show();
                                                                                    }

                                                                                    e.CancelEdit = true;
                                                                                }
                                                                            }
                                                                            else
                                                                            {
                                                                                // ç branch: "garçon" is refused here. The test is
                                                                                // case-sensitive, so the capital Ç is not matched by
                                                                                // it and passes the chain.
                                                                                var MD = new VDialog();
                                                                                {
                                                                                    MD.Owner = null;
                                                                                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                    MD.MainIcon = VDialogIcon.Error;
                                                                                    MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                    MD.Show();
                                                                                }

                                                                                e.CancelEdit = true;
                                                                            }
                                                                        }
                                                                        else
                                                                        {
                                                                            // Backslash branch, for a label such as "dir\file".
                                                                            // It is the fifteenth test, so a label like "a/b\c"
                                                                            // was already refused at the slash.
                                                                            var MD = new VDialog();
                                                                            {
                                                                                MD.Owner = null;
                                                                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                                MD.MainIcon = VDialogIcon.Error;
                                                                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                                MD.Show();
                                                                            }

                                                                            e.CancelEdit = true;
                                                                        }
                                                                    }
                                                                    else
                                                                    {
                                                                        // Opening square bracket branch: "arr[0]" fails here
                                                                        // before its ] is looked at.
                                                                        var MD = new VDialog();
                                                                        {
                                                                            MD.Owner = null;
                                                                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                            MD.MainIcon = VDialogIcon.Error;
                                                                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                            MD.Show();
                                                                        }

                                                                        e.CancelEdit = true;
                                                                    }
                                                                }
                                                                else
                                                                {
                                                                    // Opening parenthesis branch: "f(x)" stops here at
                                                                    // the ( and never reaches the test for ) further in.
                                                                    var MD = new VDialog();
                                                                    {
                                                                        MD.Owner = null;
                                                                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                        MD.MainIcon = VDialogIcon.Error;
                                                                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                        MD.Show();
                                                                    }

                                                                    e.CancelEdit = true;
                                                                }
                                                            }
                                                            else
                                                            {
                                                                // Opening brace branch, for labels such as "{x". A
                                                                // label with braces on both sides, like "{x}", also
                                                                // ends here, because { is tested long before }.
                                                                var MD = new VDialog();
                                                                {
                                                                    MD.Owner = null;
                                                                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                    MD.MainIcon = VDialogIcon.Error;
                                                                    MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                    MD.Show();
                                                                }

                                                                e.CancelEdit = true;
                                                            }
                                                        }
                                                        else
                                                        {
                                                            // Apostrophe branch, for example "user's". Only the
                                                            // straight apostrophe is tested; a typographic
                                                            // apostrophe is a different character and passes
                                                            // every test.
                                                            var MD = new VDialog();
                                                            {
                                                                MD.Owner = null;
                                                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                                MD.MainIcon = VDialogIcon.Error;
                                                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                                MD.Show();
                                                            }

                                                            e.CancelEdit = true;
                                                        }
                                                    }
                                                    else
                                                    {
                                                        // Hash branch: "C#" passes the nine earlier tests
                                                        // and is refused here. For a row just created by the
                                                        // add button, cancelling leaves its default
                                                        // New_PropertyN text, so the row stays in the list
                                                        // rather than disappearing.
                                                        var MD = new VDialog();
                                                        {
                                                            MD.Owner = null;
                                                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                            MD.MainIcon = VDialogIcon.Error;
                                                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                            MD.Show();
                                                        }

                                                        e.CancelEdit = true;
                                                    }
                                                }
                                                else
                                                {
                                                    // Ampersand branch, for example "R&D". Like the
                                                    // others it sets CancelEdit after the dialog, which
                                                    // leaves the row's earlier text and key untouched.
                                                    var MD = new VDialog();
                                                    {
                                                        MD.Owner = null;
                                                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                        MD.MainIcon = VDialogIcon.Error;
                                                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                        MD.Show();
                                                    }

                                                    e.CancelEdit = true;
                                                }
                                            }
                                            else
                                            {
                                                // Hyphen branch: "first-name" is refused here, while
                                                // "first_name" passes this test and every later
                                                // character test.
                                                var MD = new VDialog();
                                                {
                                                    MD.Owner = null;
                                                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                    MD.MainIcon = VDialogIcon.Error;
                                                    MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                    MD.Show();
                                                }

                                                e.CancelEdit = true;
                                            }
                                        }
                                        else
                                        {
                                            // Vertical bar branch, for labels such as "a|b". Only
                                            // labels that passed the first six tests get here.
                                            var MD = new VDialog();
                                            {
                                                MD.Owner = null;
                                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                                MD.MainIcon = VDialogIcon.Error;
                                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                                MD.Show();
                                            }

                                            e.CancelEdit = true;
                                        }
                                    }
                                    else
                                    {
                                        // Section sign branch, for example "Art§1", reached once
                                        // the question mark, comma, colon, slash and exclamation
                                        // mark tests have passed.
                                        var MD = new VDialog();
                                        {
                                            MD.Owner = null;
                                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                            MD.MainIcon = VDialogIcon.Error;
                                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                                            MD.Show();
                                        }

                                        e.CancelEdit = true;
                                    }
                                }
                                else
                                {
                                    // Exclamation mark branch, for example "Go!". Each branch
                                    // builds its own dialog with identical settings, so a change
                                    // to the icon, heading or title has to be made in every one of
                                    // them to keep the messages consistent.
                                    var MD = new VDialog();
                                    {
                                        MD.Owner = null;
                                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                        MD.MainIcon = VDialogIcon.Error;
                                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                                        MD.Show();
                                    }

                                    e.CancelEdit = true;
                                }
                            }
                            else
                            {
                                // Slash branch, for a label such as "a/b". It is the fourth test,
                                // so a label with both a slash and a comma, like "a,b/c", already
                                // ended at the comma branch.
                                var MD = new VDialog();
                                {
                                    MD.Owner = null;
                                    MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                    MD.MainIcon = VDialogIcon.Error;
                                    MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                    MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                    MD.WindowTitle = My.MyProject.Application.Info.Title;
                                    MD.Show();
                                }

                                e.CancelEdit = true;
                            }
                        }
                        else
                        {
                            // Colon branch: "Key:Value" passes the question mark and comma tests
                            // and stops here. The row keeps the text it had before editing began,
                            // so the colon never reaches the list or the row's key.
                            var MD = new VDialog();
                            {
                                MD.Owner = null;
                                MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                                MD.MainIcon = VDialogIcon.Error;
                                MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                                MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                                MD.WindowTitle = My.MyProject.Application.Info.Title;
                                MD.Show();
                            }

                            e.CancelEdit = true;
                        }
                    }
                    else
                    {
                        // Comma branch, reached by "x,y" after the question mark test passed.
                        // Every character branch shows the same Content8 text, so a change to that
                        // wording is made once in the resources and covers all 35 character tests.
                        var MD = new VDialog();
                        {
                            MD.Owner = null;
                            MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                            MD.MainIcon = VDialogIcon.Error;
                            MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                            MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                            MD.WindowTitle = My.MyProject.Application.Info.Title;
                            MD.Show();
                        }

                        e.CancelEdit = true;
                    }
                }
                else
                {
                    // Question mark branch, the first test in the chain. "Name?" ends here, and so
                    // does a label like "a? b" that would also fail later tests, because only the
                    // first failing test in this order is reported.
                    var MD = new VDialog();
                    {
                        MD.Owner = null;
                        MD.Buttons = new VDialogButton[] { new VDialogButton(VDialogResult.Close) };
                        MD.MainIcon = VDialogIcon.Error;
                        MD.Content = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Content8"));
                        MD.MainInstruction = Variables.RM.GetString("MainInstruction11");
                        MD.WindowTitle = My.MyProject.Application.Info.Title;
                        MD.Show();
                    }

                    // Outermost rejection. After it, control reaches the key update test, which
                    // sees CancelEdit set and changes nothing.
                    e.CancelEdit = true;
                }

                // Reached for an accepted label only, since every rejection above sets CancelEdit.
                // Only the key (Name) is set here; the list view itself writes e.Label into Text
                // after this handler returns.
                if (e.CancelEdit == false)
                {
                    // A name starting with a digit gets an underscore prefix in its key only,
                    // while the visible text keeps the digit. For example, "2D" shows as "2D" but
                    // gets the key "_2D". The new key also affects the uniqueness check in
                    // Button1_Click.
                    if ((e.Label.StartsWith("0") || e.Label.StartsWith("1") || e.Label.StartsWith("2") || e.Label.StartsWith("3") || e.Label.StartsWith("4") || e.Label.StartsWith("5") || e.Label.StartsWith("6") || e.Label.StartsWith("7") || e.Label.StartsWith("8") || e.Label.StartsWith("9")))
                    {
                        // Only the first character decides. "10x" gets the key "_10x", while "x10"
                        // keeps "x10" as its key in the other branch.
                        ListView1.Items[e.Item].Name = "_" + e.Label;
                    }
                    else
                    {
                        // Any other accepted label becomes the key unchanged, so Name and Text
                        // stay equal, as the add button's default-name loop expects.
                        ListView1.Items[e.Item].Name = e.Label;
                    }
                }
            }
            else
            {
                // A null or empty label never replaces the existing name, so a row cannot end up
                // without text.
                e.CancelEdit = true;
            }
        }
    }
}
