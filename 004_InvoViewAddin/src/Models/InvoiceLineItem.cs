namespace InvoViewAddin.Models
{
    /// <summary>
    /// One invoice line as the viewer shows it: Description is the item name, SubDescription its
    /// longer text, Unit the German word for the unit code ("pauschal" for a lump sum).
    /// </summary>
    public class InvoiceLineItem
    {
        public string Position { get; set; } = "";
        public string Description { get; set; } = "";
        public string SubDescription { get; set; } = "";
        public decimal Quantity { get; set; }
        public string Unit { get; set; } = "";
        public decimal UnitPrice { get; set; }
        public decimal LineAmount { get; set; }
    }
}
