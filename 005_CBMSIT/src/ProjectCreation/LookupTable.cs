/*
 * Wraps a Dictionary so that adding a duplicate key or reading an absent key does more than fail.
 * It logs the error message, a header and a dump of every pair in the table, and then throws a
 * ProjectCreationException instead of the framework's own exception. The Description given at
 * construction names the table in each message. Because the dump happens before the throw, the log
 * records the table contents at the moment of failure.
 */
namespace CBMSIT.ProjectCreation
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Text;

    using Interfaces;

    /// <summary>A dictionary that logs its contents and throws a project creation error on duplicate or missing keys.</summary>
    public class LookupTable<TKey, TValue> : Dictionary<TKey, TValue>
    {
        private readonly Log Log;
        private readonly string Description;

        public LookupTable(string Description, Log Log)
        {
            this.Log = Log;
            this.Description = Description;
        }

        /// <summary>
        /// Passes the comparer to the base Dictionary, so the duplicate check in Add and the
        /// missing-key check in the indexer both use its notion of equality.
        /// </summary>
        public LookupTable(string Description, IEqualityComparer<TKey> Comparer, Log Log) : base(Comparer)
        {
            this.Log = Log;
            this.Description = Description;
        }

        /// <summary>Returns a string representation of every key and value in the table.</summary>
        public string DumpKeyValuePairs()
        {
            StringBuilder returnValue = new StringBuilder();

            // Each pair becomes one tab-indented line. A value that is itself a collection lists
            // every element as "Values: x", and the trailing ", " after its last element is cut
            // off.
            foreach (KeyValuePair<TKey, TValue> keyValue in this)
            {
                returnValue.Append("\tKey: " + keyValue.Key + " ");

                if (keyValue.Value is IEnumerable)
                {
                    foreach (object value in (IEnumerable)keyValue.Value)
                    {
                        returnValue.Append("Values: " + value + ", ");
                    }

                    returnValue.Remove(returnValue.Length - 2, 2);
                }
                else
                {
                    returnValue.Append("Value: " + keyValue.Value);
                }

                returnValue.AppendLine();
            }

            return returnValue.ToString();
        }

        /// <summary>
        /// Declared with new, so it replaces Dictionary.Add only when called through a LookupTable
        /// reference. A call through a Dictionary or IDictionary reference reaches the base method
        /// and throws the usual ArgumentException on a duplicate.
        /// </summary>
        public new void Add(TKey Key, TValue Value)
        {
            // A null key makes ContainsKey throw ArgumentNullException before anything is logged.
            if (!base.ContainsKey(Key))
            {
                base.Add(Key, Value);
                return;
            }

            string errorMessage = "Key (" + Key + ") is already present in \"" + this.Description + "\"";

            this.Log.WriteLine(errorMessage);
            this.Log.WriteLine("Contents of Lookup table:");
            this.Log.WriteLine(this.DumpKeyValuePairs());

            throw new ProjectCreationException(errorMessage);
        }

        /// <summary>
        /// Checks ContainsKey first, so an absent key produces a logged ProjectCreationException
        /// rather than KeyNotFoundException. Like Add, it hides the base indexer only through a
        /// LookupTable reference.
        /// </summary>
        public new TValue this[TKey Key]
        {
            get
            {
                if (base.ContainsKey(Key))
                {
                    return base[Key];
                }

                string errorMessage = "Key (" + Key + ") is missing from \"" + this.Description + "\"";

                this.Log.WriteLine(errorMessage);
                this.Log.WriteLine("Contents of Lookup table:");
                this.Log.WriteLine(this.DumpKeyValuePairs());

                throw new ProjectCreationException(errorMessage);
            }
        }
    }
}
