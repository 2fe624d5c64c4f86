using System;
using System.Collections.Generic;

namespace CBMSIT.UserData
{
    /// <summary>
    /// A growth curve: its classifier set, its species classifier value and one volume per age class.
    /// </summary>
    [Serializable]
    public class Yield
    {
        public Dictionary<int, string> Classifiers = new Dictionary<int, string>(); // Key = ClassifierID, Value = ClassifierValueName
        public string SpeciesClassifier;
        public List<double> YieldCurve = new List<double>();
    }
}
