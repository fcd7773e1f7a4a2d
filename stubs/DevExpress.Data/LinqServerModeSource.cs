// Stand-in for DevExpress.Data.Linq.LinqServerModeSource (DevExpress.Data), which no package registry serves.
// Binds a grid or pivot to an IQueryable: the list is read from QueryableSource when a control asks for it.
using System;
using System.Collections;
using System.ComponentModel;
using System.Linq;

namespace DevExpress.Data.Linq
{
    public class LinqServerModeSource : Component, IListSource, ISupportInitialize
    {
        public Type ElementType { get; set; }

        public IQueryable QueryableSource { get; set; }

        public bool ContainsListCollection => false;

        public IList GetList()
        {
            var list = new ArrayList();
            if (QueryableSource != null)
                foreach (var item in QueryableSource) list.Add(item);
            return list;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
