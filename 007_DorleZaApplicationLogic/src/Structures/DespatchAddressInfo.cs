/*
 * Holds an entity address ID together with its transport company link ID, both set through the
 * constructor.
 */
namespace DorleZa.ApplicationLogic.Structures
{
    public class DespatchAddressInfo
    {
        public int EntityAddressId { get; set; }
        public int EntityAddressTransportCompanyId { get; set; }

        public DespatchAddressInfo(int entityAddressId, int entityAddressTransportCompanyId)
        {
            EntityAddressId = entityAddressId;
            EntityAddressTransportCompanyId = entityAddressTransportCompanyId;
        }
    }
}
