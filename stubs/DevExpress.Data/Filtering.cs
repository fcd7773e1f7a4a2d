// Stand-in for DevExpress.Data.Filtering (DevExpress.Data), which no package registry serves: the registry of custom criteria functions and the criteria-to-row-filter conversion.
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;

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

    public static class CriteriaToWhereClauseHelper
    {
        // Turns the criteria language's common forms into a DataView row filter.
        public static string GetDataSetWhere(object criteria)
        {
            var s = Convert.ToString(criteria) ?? "";
            s = Regex.Replace(s, @"(?i)\bContains\(\s*(\[[^\]]+\])\s*,\s*'([^']*)'\s*\)", "$1 LIKE '%$2%'");
            s = Regex.Replace(s, @"(?i)\bStartsWith\(\s*(\[[^\]]+\])\s*,\s*'([^']*)'\s*\)", "$1 LIKE '$2%'");
            s = Regex.Replace(s, @"(?i)\bEndsWith\(\s*(\[[^\]]+\])\s*,\s*'([^']*)'\s*\)", "$1 LIKE '%$2'");
            s = Regex.Replace(s, @"(?i)\bIsNullOrEmpty\(\s*(\[[^\]]+\])\s*\)", "($1 IS NULL OR $1 = '')");
            s = Regex.Replace(s, @"(?i)\bIsNull\(\s*(\[[^\]]+\])\s*\)", "$1 IS NULL");
            s = Regex.Replace(s, @"(?i)\bNot\s+(\[[^\]]+\])\s+Is\s+Null", "$1 IS NOT NULL");
            return s;
        }
    }
}
