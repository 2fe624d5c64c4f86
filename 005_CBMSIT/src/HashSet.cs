/*
 * Keeps distinct values in the order they were first added. A dictionary answers membership tests
 * while a parallel list holds that order, so the indexer, Count and ToList all follow
 * first-insertion order.
 */
using System.Collections.Concurrent;
using System.Collections.Generic;

namespace CBMSIT
{
    public class HashSet<T>
    {
        public void Add(T value)
        {
            // A repeated value is ignored, so the list keeps only its first occurrence and stays
            // in step with the dictionary keys.
            if (!collection.ContainsKey(value))
            {
                collection.Add(value,0);
                values.Add(value);
            }
        }
        public bool Contains(T key)
        {
            return collection.ContainsKey(key);
        }

        public List<T> ToList()
        {
            return values;
        }
        public int Count
        {
            get
            {
                return values.Count;
            }
        }

        public T this[int index]
        {
            get
            {
                return values[index];
            }
        }
        private List<T> values = new List<T>();
        private Dictionary<T, int> collection = new Dictionary<T,int>();
    }
}
