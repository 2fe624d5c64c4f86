/*
 * Holds one classifier: an ID, a name, a fixed Index, and lists of its values and aggregates.
 * Equality and hashing use only the ID and name.
 */
using System;
using System.Collections.Generic;

namespace CBMSIT.UserData
{
    [Serializable]
    public class Classifier
    {
        public List<ClassifierValue> ClassifierValues;
        public List<ClassifierAggregate> AggregatesValues;

        private int id;
        private string classifierName;
        private int index;

        public Classifier(int Index, int ID, string ClassifierName)
        {
            id = ID;
            classifierName = ClassifierName;
            index = Index;
            ClassifierValues = new List<ClassifierValue>();
            AggregatesValues = new List<ClassifierAggregate>();
        }

        /// <summary>
        /// This is a linear scan with case-sensitive ordinal name matching; an empty list returns
        /// false.
        /// </summary>
        public bool ContainsAggregate(string Aggregate)
        {
            foreach (ClassifierAggregate ca in AggregatesValues)
            {
                if (ca.Name == Aggregate)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Index, values and aggregates are ignored, so classifiers with the same ID and Name are
        /// equal even at different Index positions.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is Classifier)
            {
                Classifier c = (Classifier)obj;
                if (this.ID == c.ID && this.Name == c.Name)
                {
                    return true;
                }
                return false;
            }
            return false;
        }

        /// <summary>
        /// The hash is taken over the concatenation of ID and name, for example 3 and "Species"
        /// hash "3Species". This matches Equals. Changing Name or ID while the object is a
        /// dictionary or hash-set key leaves it under a stale hash.
        /// </summary>
        public override int GetHashCode()
        {
            return (id + classifierName).GetHashCode();
        }

        public string Name
        {
            set { classifierName = value; }
            get { return classifierName; }
        }

        public int ID
        {
            set { id = value; }
            get { return id; }
        }

        public int Index
        {
            get { return index; }
        }

        public override string ToString()
        {
            return classifierName;
        }
    }
}
