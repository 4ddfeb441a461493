namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Settings dialog for removing an item from a list view by its position: the dialog of
    /// Supprimer_Element_ListBox, whose action builds the same code, with its own resources
    /// (texts and the list view types it offers) and image.
    /// </summary>
    public class Supprimer_Element_ListView_Form : Supprimer_Element_ListBox_Form
    {
        public Supprimer_Element_ListView_Form()
        {
            this.Icon_Windows = My.Resources.Resources.supprimer_item_listview;
        }
    }
}
