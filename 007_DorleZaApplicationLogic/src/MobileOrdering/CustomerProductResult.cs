namespace DorleZa.ApplicationLogic.MobileOrdering
{
    /// <summary>
    /// A product that a customer may order from the mobile app; one per customer and product.
    /// </summary>
    public class CustomerProductResult
    {
        public int CustomerId { get; set; }
        public int ProductId { get; set; }
        public bool ShowInQuickSearch { get; set; }
        public decimal DefaultPrice { get; set; }

        public CustomerProductResult(int customerId, int productId)
        {
            CustomerId = customerId;
            ProductId = productId;
        }

        public override bool Equals(object obj)
        {
            return obj is CustomerProductResult other && other.CustomerId == CustomerId && other.ProductId == ProductId;
        }

        public override int GetHashCode()
        {
            return (CustomerId * 397) ^ ProductId;
        }
    }
}
