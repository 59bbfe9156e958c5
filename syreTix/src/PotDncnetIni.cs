/*
 * Reads trimmed entries of the inherited fDncParams array by index, giving false or an empty
 * string when the index is past the end.
 */
using System;

namespace syreTix
{
	public class PotDncnetIni : ItemDncnetIni
	{
		public PotDncnetIni(Param param, string groupe) : base(param, groupe)
		{ }

		public bool ParamValueEquals(int index, string value)
		{
			bool res = false;
			// With three params, index 3 skips the comparison and returns false.
			if (fDncParams.Length > index)
			{
				res = fDncParams[index].Trim().Equals(value, StringComparison.CurrentCultureIgnoreCase);
			}
			return res;
		}

        public string GetParamValue(TypeLine typeLine, int index)
        {
            string res = "";
            if (fDncParams.Length > index)
            {
                res = fDncParams[index].Trim();
            }
            return res;
        }
    }
}
