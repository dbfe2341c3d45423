/*
 * Wraps a time period string in TimeperiodInfo and stores such objects in a CollectionBase list.
 * Contains and Remove match on the Timeperiod text with case-sensitive ordinal comparison. Remove
 * deletes only the first match and does nothing when there is none.
 */
using System;
using System.Collections;

namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    public class TimeperiodInfo
    {
        #region Private Variables
        private string _Timeperiod = string.Empty;
        #endregion

        #region Constructor

        /// <summary>
        /// Kept private so that each TimeperiodInfo is created with a time period string.
        /// </summary>
        private TimeperiodInfo(){}

        #endregion

        #region Properties
        public string Timeperiod
        {
            get { return _Timeperiod; }
            set { _Timeperiod = value; }
        }
        #endregion

        #region Overloaded Constructors
        public TimeperiodInfo(string timeperiod)
        {
            this.Timeperiod = timeperiod;            
        }
        #endregion
    }



    public class TimePeriodsFormatCollection : System.Collections.CollectionBase
    {
        public void Add(TimeperiodInfo time)
        {
            List.Add(time);
        }

        public bool Contains(string time)
        {
            bool returnValue = false;

            for (int currentIndex = 0; currentIndex < this.List.Count; currentIndex++)
            {
                if (((TimeperiodInfo)this.List[currentIndex]).Timeperiod == time)
                {
                    returnValue = true;
                    break;
                }
            }

            return returnValue;
        }

        /// <summary>
        /// Casts the stored item back; an index outside 0 to Count-1 throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public TimeperiodInfo Items(int Index)
        {
            return (TimeperiodInfo)List[Index];
        }

        public void Remove(string time)
        {
            for (int currentIndex = 0; currentIndex < this.List.Count; currentIndex++)
            {
                if (((TimeperiodInfo)this.List[currentIndex]).Timeperiod == time)
                {
                    this.List.RemoveAt(currentIndex);
                    return;
                }
            }
        }
    }
}
