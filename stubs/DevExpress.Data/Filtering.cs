// Stand-in for DevExpress.Data.Filtering (DevExpress.Data), which no package registry serves: the registry of custom criteria functions.
using System;
using System.Collections.Generic;

namespace DevExpress.Data.Filtering
{
    public interface ICustomFunctionOperator
    {
        string Name { get; }
        Type ResultType(params Type[] operands);
        object Evaluate(params object[] operands);
    }

    public abstract class CriteriaOperator
    {
        static readonly Dictionary<string, ICustomFunctionOperator> customFunctions = new Dictionary<string, ICustomFunctionOperator>(StringComparer.OrdinalIgnoreCase);

        // A function registered again under the same name replaces the earlier one.
        public static void RegisterCustomFunction(ICustomFunctionOperator customFunction)
        {
            if (customFunction == null) throw new ArgumentNullException(nameof(customFunction));
            lock (customFunctions) customFunctions[customFunction.Name] = customFunction;
        }
    }
}
