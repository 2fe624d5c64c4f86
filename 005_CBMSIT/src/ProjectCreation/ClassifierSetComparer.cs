/*
 * Adapts a caller-supplied delegate into an IComparer<string>, so any method comparing two
 * classifier-set strings can be handed to code expecting a comparer; Compare forwards both
 * arguments unchanged and returns the delegate's result.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Windows.Forms;
using CBMSIT.ProjectCreation.Writers;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation
{
    public class ClassifierSetComparer : IComparer<string>
    {
        private ClassifierSetComparerMethod method;
        public delegate int ClassifierSetComparerMethod(string LeftClassifierSet, string RightClassifierSet);
        public ClassifierSetComparer(ClassifierSetComparerMethod m)
        {
            method = m;
        }
        #region IComparer<string> Members

        public int Compare(string Left, string Right)
        {
            return method(Left, Right);
        }

        #endregion
    }
}
