using DorleZa.BusinessObjects;
using DorleZa.Interfaces;
using Torvovia.Interfaces;
using System.Data.Common;

namespace DorleZa.ApplicationLogic.Costs
{
    public class CostUtils
    {
        public static ICharacteristicParent GetCharacteristicParent(ISystemArguments sysArgs, DbTransaction dbTrans, int characteristicParentId)
        {
            switch (characteristicParentId)
            {
                case (int)CharacteristicParent.CharacteristicParentIndex.CreditNoteIndex:
                    return new CreditNoteOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.DebitNoteIndex:
                    return new DebitNoteOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.DespatchIndex:
                    return new DespatchSundryCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PackrunIndex:
                    return new PackrunOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PaymentAccountIndex2:
                    return new PaymentAccountOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PurchaseOrderIndex:
                    return new PurchaseOrderSundryCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.MasterPurchaseOrderIndex:
                    return new MasterPurchaseOrderOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PaymentAccountIndex:
                    return new PaymentAccount(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.OperationalCostTemplateIndex:
                    return new OperationalCostTemplate(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PaymentPoolIndex:
                    return new PaymentPoolOperationalCost(sysArgs, dbTrans);
                default:
                    return null;
            }
        }
    }
}
