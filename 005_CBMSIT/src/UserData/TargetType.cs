/*
 * Target kinds; the writer maps Area, Merchantable and Proportion to DistFormat 1, 2 and 3.
 */
using System;

namespace CBMSIT.UserData
{
    [Serializable]
    public enum TargetType
    {
        Area = 0,
        Proportion = 1,
        Merchantable = 2
    }
}
