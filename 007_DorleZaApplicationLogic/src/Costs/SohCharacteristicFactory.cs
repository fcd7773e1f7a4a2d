/*
 * Turns a pool characteristic id into an ICharacteristicType instance. The GrowerMarketer and
 * Brand ids map to fixed types, and every other id is resolved by reflection to a same-named class
 * from a referenced DorleZa.BusinessObjects assembly, built with the given system arguments.
 */
using System;
using System.Linq;
using System.Reflection;
using DorleZa.BusinessObjects;
using DorleZa.Interfaces;
using Torvovia.Interfaces;
using static DorleZa.BusinessObjects.CharacteristicType;

namespace DorleZa.ApplicationLogic.Costs
{
    public class SohCharacteristicFactory
    {
        public SohCharacteristicFactory()
        {
        }

        public ICharacteristicType CreatePoolCharacteristicInstance(int poolCharId, ISystemArguments sysargs)
        {
            // The enum member name is the class name searched for later; an id with no enum member
            // yields its digits, which match no class.
            string charName = ((CharacteristicTypeIndex)poolCharId).ToString();

            if ((int)CharacteristicTypeIndex.GrowerMarketer == poolCharId)
            {
                charName = "Marketer";
            }
            
            if ((int)CharacteristicTypeIndex.GrowerMarketer == poolCharId)
            {
                return new Marketer(sysargs);
            }
            if ((int)CharacteristicTypeIndex.Brand == poolCharId)
            {
                return new DorleZa.DapperObjects.BusinessObjects.Brand(sysargs);
            }

            var interf = typeof(ICharacteristicType);
            // Takes the first class, across matching referenced assemblies, whose name equals
            // charName and that implements ICharacteristicType; null when none matches.
            var target = Assembly.GetExecutingAssembly().GetReferencedAssemblies()
                .Where(assemName => assemName.FullName.Contains("DorleZa.BusinessObjects"))
                .Select(assemName => Assembly.Load(assemName))
                .SelectMany(s => s.GetTypes())
                .FirstOrDefault(p => p.IsClass && p.Name.Equals(charName) && interf.IsAssignableFrom(p));

            // The found class needs a public constructor taking one ISystemArguments; a null
            // target makes CreateInstance throw.
            return (ICharacteristicType)Activator.CreateInstance(target, new object[] { sysargs });
        }
    }
}
