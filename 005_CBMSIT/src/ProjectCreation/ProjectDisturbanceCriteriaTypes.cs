/*
 * Project database criteria type IDs with explicit values, which DisturbanceEventWriter casts to
 * int and stores as CriteriaTypeID in tblDisturbanceEventCriteriaLookup. The values are not in
 * declaration order and skip 7 to 16 and 19 to 24, so each member must keep its stored ID rather
 * than follow its position.
 */
namespace CBMSIT.ProjectCreation
{
    public enum ProjectDisturbanceCriteriaTypes
    {
        SWMinAge = 17,
        SWMaxAge = 18,
        HWMinAge = 29,
        HWMaxAge = 30,
        MinTimeSinceLastDisturbance = 27,
        MaxTimeSinceLastDisturbance = 28,
        MinLastDisturbanceType = 25,
        MaxLastDisturbanceType = 26,
        MinTotalBiomassC = 1,
        MaxTotalBiomassC = 2,
        MinSoftwoodMerch = 3,
        MaxSoftwoodMerch = 4,
        MinHardwoodMerch = 5,
        MaxHardwoodMerch = 6,
        MinTotalStemSnag = 31,
        MaxTotalStemSnag = 32,
        MinSWStemSnag = 33,
        MaxSWStemSnag = 34,
        MinHWStemSnag = 35,
        MaxHWStemSnag = 36,
        MinTotalStemSnagPlusMerch = 37,
        MaxTotalStemSnagPlusMerch = 38,
        MinSWStemSnagPlusMerch = 39,
        MaxSWStemSnagPlusMerch = 40,
        MinHWStemSnagPlusMerch = 41,
        MaxHWStemSnagPlusMerch = 42
    }
}
