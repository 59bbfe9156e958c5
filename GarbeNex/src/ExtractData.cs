/*
 * Holds a chart selection: a date range, a time-of-day range, the date limits of the data, the
 * selected logs and machines, and an article filter. ToString formats the two ranges on two lines.
 */
using System;
using System.Collections.Generic;

namespace GarbeNex
{
   public class ExtractData
   {
      #region Members
      /// <summary>
      /// Not set by the constructor, so it stays null until assigned; the same holds for Machines.
      /// </summary>
      public Dictionary<long, Log> ListSummCodes;
      #endregion

      #region Properties
      public TimeSpan TimeFrom { get; set; }
      public TimeSpan TimeTo { get; set; }
      public DateTime DateFrom { get; set; }
      public DateTime DateTo { get; set; }
      public DateTime DateMax { get; set; }
      public DateTime DateMin { get; set; }

      public List<Log> ListLogs { get; set; }
      public List<string> Machines { get; set; }
      public string LikeArticle { get; set; }

      #endregion

      #region Constructors

      public ExtractData()
      {
         TimeFrom = new TimeSpan();
         TimeTo = new TimeSpan();

         DateFrom = new DateTime();
         DateTo = new DateTime();

         ListLogs = new List<Log>();

         // Defaults to empty, so only the date, time and log fields and LikeArticle have values
         // after construction.
         LikeArticle = string.Empty;
      }

      #endregion

      #region Method

      public override string ToString()
      {
         return "From " + DateFrom.ToString("dd.MM.yyyy") + " To " + 
                DateTo.ToString("dd.MM.yyyy") + "\r\nFrom " + TimeFrom.ToString() + " To " + TimeTo.ToString();
      }

      #endregion

   }
}
