namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Pairs a shown text with a hidden key so a combo box can display localized text while code
    /// reads the key.
    /// </summary>
    public class ComboBoxItem
    {
        string displayValue;
        string hiddenValue;

        /// <summary>
        /// The first argument is what the user sees and the second is the key returned by ItemName;
        /// swapping them shows keys in the list.
        /// </summary>
        public ComboBoxItem(string ItemDisplayName, string ItemName)
        {
            displayValue = ItemDisplayName;
            hiddenValue = ItemName;
        }

        public string ItemName
        {
            get
            {
                return this.hiddenValue;
            }
        }

        /// <summary>
        /// Combo boxes draw items with ToString, so this returns the display text rather than the
        /// hidden key.
        /// </summary>
        public override string ToString()
        {
            return this.displayValue;
        }
    }
}
