/*
 * Four spatial unit classifier modes, marked Serializable for serialized objects.
 */
using System;

namespace CBMSIT.Mapping
{
    [Serializable]
    public enum SpatialUnitClassifierMode
    {
        SingleDefaultSpatialUnit,
        JoinedAdminEcoClassifier,
        SeperateAdminEcoClassifiers,
        UpdateUserValues
    }
}
