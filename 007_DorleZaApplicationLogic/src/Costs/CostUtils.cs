/*
 * Maps a characteristic parent id to a new cost, account or template object that shares the
 * caller's system arguments and transaction, and returns it as an ICharacteristicParent so callers
 * can work with any parent type the same way.
 */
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
                case (int)CharacteristicParent.CharacteristicParentIndex.Credit:
                    return new CreditNoteOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.Debit:
                    return new DebitNoteOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.Despatch:
                    return new DespatchSundryCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.Packrun:
                    return new PackrunOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PaymentAccountOperationalCost:
                    return new PaymentAccountOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PurchaseOrder:
                    return new PurchaseOrderSundryCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.MasterPurchaseOrder:
                    return new MasterPurchaseOrderOperationalCost(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PaymentAccount:
                    return new PaymentAccount(sysArgs, dbTrans);
                // The template case builds the template object itself, whereas the comparer's
                // validation builds a template line object for the same parent index.
                case (int)CharacteristicParent.CharacteristicParentIndex.Template:
                    return new OperationalCostTemplate(sysArgs, dbTrans);
                case (int)CharacteristicParent.CharacteristicParentIndex.PaymentPool:
                    return new PaymentPoolOperationalCost(sysArgs, dbTrans);
                // Any id without a case, including an unknown or unset one, yields null, so
                // callers must check the result before using it.
                default:
                    return null;
            }
        }
    }
}
