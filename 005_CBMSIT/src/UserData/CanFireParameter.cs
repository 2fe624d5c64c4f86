/*
 * Plain data record for one fire date: a DateTime and eleven single-precision weather and index
 * values, with no behavior.
 */
using System;

namespace CBMSIT.UserData
{
    public class CanFireParameter
    {
        public System.DateTime FireDate;
        public Single FFMC;
        public Single DMC;
        public Single DC;
        public Single ISI;
        public Single BUI;
        public Single FWI;
        public Single DSR;
        public Single Temp;
        public Single RH;
        public Single WS;
        public Single Rain;
    }
}
