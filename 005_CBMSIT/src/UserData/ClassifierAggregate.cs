using System;
using System.Collections.Generic;
using System.Linq;

namespace CBMSIT.UserData
{
    /// <summary>
    /// Defines a subset of classifier values from a classification scheme.
    /// </summary>
    [Serializable]
    public class ClassifierAggregate
    {
        private string name;
        private List<ClassifierValue> classifierValues;

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="Name"> Aggregate name. </param>
        public ClassifierAggregate(string Name)
        {
            name = Name;
            classifierValues = new List<ClassifierValue>();
        }

        /// <summary>
        /// Gets and sets an Aggregate name.
        /// </summary>
        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        /// <summary>
        /// Gets and sets a List of ClassifierValues.
        /// </summary>
        public List<ClassifierValue> ClassifierValues
        {
            get { return classifierValues; }
            set { classifierValues = value; }
        }
    }
}
