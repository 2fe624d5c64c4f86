using System;

namespace CBMSIT.UserData
{
    [Serializable]
    public enum SortType
    {
        //do not edit existing sort type code... these codes relate to the user interface drop-down list
        UNKNOWNSORT = 0,
        PROPORTION_OF_EVERY_RECORD,
        MERCHCSORT_TOTAL,
        SORT_BY_SW_AGE,
        YEARS_SINCE_ELIGIBLE_FOR_SW_HARVEST,
        SVOID,
        RANDOMSORT,
        TOTALSTEMSNAG,
        SWSTEMSNAG,
        HWSTEMSNAG,
        MERCHCSORT_SW,
        MERCHCSORT_HW,
        SORT_BY_HW_AGE,
        YEARS_SINCE_ELIGIBLE_FOR_HW_HARVEST,
        GHGOnly,
    }
}
