// Stand-in for the document-management client's command context (LanbeTor.ContextItems): a keyed bag
// that a caller fills before Initialize and reads back after Execute.
using System.Collections.Generic;

namespace LanbeTor
{
    public interface ContextItems
    {
        void Add(object key, object value);
        object Item(object key);
    }

    public class ContextItemsClass : ContextItems
    {
        private readonly Dictionary<object, object> items = new Dictionary<object, object>();

        public void Add(object key, object value) { items[key] = value; }

        public object Item(object key)
        {
            object value;
            return items.TryGetValue(key, out value) ? value : null;
        }
    }
}
