namespace fenmeVan
{
    /// <summary>
    /// What a drag between the panels carries: the text (a stock symbol) dropped on the target.
    /// </summary>
    public class DragItemData
    {
        public string DragText = string.Empty;
    }
}
