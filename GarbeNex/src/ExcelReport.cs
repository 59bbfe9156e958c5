/*
 * Keeps the from and to dates given to its constructor; CreateReport has an empty body.
 */
using System;
using System.Linq;


namespace GarbeNex
{
    public class ExcelReport
    {


        DateTime dtFrom, dtTo;

        public ExcelReport(DateTime from, DateTime to)
        {
            dtFrom = from;
            dtTo = to;

        }


        public void CreateReport()
        {


        }
    }
}
