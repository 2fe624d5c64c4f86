/*
 * SIT criteria positions with implicit values 0 to 24; DisturbanceEventWriter casts position i of
 * its comma-separated criteria key to this enum, so the order must match the key's layout of four
 * age bounds followed by the eligibility parameters.
 */
namespace CBMSIT.ProjectCreation
{
    public enum SITDisturbanceCriteriaTypes
    {
        SWMinAge,
        SWMaxAge,
        HWMinAge,
        HWMaxAge,
        MinYearsSinceDist,
        MaxYearsSinceDist,
        LastDistTypeID,
        MinTotBiomassC,
        MaxTotBiomassC,
        MinSWMerchBiomassC,
        MaxSWMerchBiomassC,
        MinHWMerchBiomassC,
        MaxHWMerchBiomassC,
        MinTotalStemSnagC,
        MaxTotalStemSnagC,
        MinSWStemSnagC,
        MaxSWStemSnagC,
        MinHWStemSnagC,
        MaxHWStemSnagC,
        MinTotalStemSnagMerchC,
        MaxTotalStemSnagMerchC,
        MinSWMerchStemSnagC ,
        MaxSWMerchStemSnagC,
        MinHWMerchStemSnagC,
        MaxHWMerchStemSnagC
    }
}
