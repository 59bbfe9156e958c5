using System;
using System.Collections.Generic;

namespace GarbeNex
{
    public class LogProperty
    {
        public object Obj { get; set; }
        public string Text { get; set; }
        public Availability Availability { get; set; }
        public PointAvailability PointAvailability { get; set; }

        public LogProperty(object obj, string text, Availability availability, PointAvailability pointAvailability)
        {
            this.Obj = obj;
            this.Text = text;
            this.Availability = availability;
            this.PointAvailability = pointAvailability;
        }

        /// <summary>
        /// Parses into the type the current Obj already holds, so Obj must not be null and types
        /// other than the five shown are left unchanged.
        /// </summary>
        public void ParseNSetValue(string value)
        {
            Type t = this.Obj.GetType();
            if (t == typeof(int))
            {
                try
                {
                    this.Obj = int.Parse(value);
                }
                catch (Exception)
                {
                    int index = value.IndexOf("(");
                    value = value.Remove(index);
                    this.Obj = int.Parse(value);
                }
            }
            else if (t == typeof(string))
            {
                this.Obj = value;
            }
            else if (t == typeof(long))
            {
                this.Obj = long.Parse(value);
            }
            else if (t == typeof(double))
            {
                // The cycle time box shows "seconds (hh:mm:ss)"; the seconds are read.
                this.Obj = double.Parse(value.Split('(')[0]);
            }
            else if (t == typeof(DateTime))
            {
                this.Obj = DateTime.Parse(value);
            }
        }

    }
}
