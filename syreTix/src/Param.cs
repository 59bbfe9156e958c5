/*
 * Holds one parameter: a name, a single value or a list of values, a comment and their text forms.
 * SetLineParam rebuilds the text forms from Name, Values and Comment whenever Value or Values is
 * assigned. Name and Comment setters do not trigger that rebuild, so they should be set before
 * Values for the text to include them.
 */
namespace syreTix
{
    public class Param
    {

        private string fName;
        private string fValue;
        private string[] fValues;
        private string fLineParam;
        private bool fIsParam;
        private int fValuesCount;
        private string fComment;

        public string Name
        {
            get
            {
                return fName;
            }
            set
            {
                fName = value;
            }
        }

        public string Value
        {
            get
            {
                return fValue;
            }
            set
            {
                fValue = value;
                // SetLineParam reads only the Values array, so this re-renders the existing Values
                // and ignores the new Value.
                SetLineParam();
            }
        }

        public string LineParam { 
            get {
                return fLineParam;
            }
            set
            {
                fLineParam = value;
            } 
        }
     
        public bool IsParam { 
            get
            {
                return fIsParam;
            }
            set
            {
                fIsParam = value;
            }
        }

        public int ValuesCount
        {
            get
            {
                return (fValuesCount);
            }
        }

        string fLine;
        public string Line
        {
            get
            {
                return fLine;
            }
            set
            {
                fLine = value;
            }
        }

        public string Comment { 
            get
            {
                return fComment;
            }
            set
            {
                fComment = value;
            }
        }

        public string[] Values
        {
            get
            {
                return (fValues);
            }
            set
            {
                fValues = value;
                SetLineParam();
                // Count is upper bound plus one: {"a","b"} gives 1 + 1 = 2, and null gives 0.
                fValuesCount = fValues != null ? fValues.GetUpperBound(0) + 1 : 0;
            }
        }

        public Param()
        {
            fLineParam = "";
            fLine = "";
            fComment = "";
            fValue = "";
            fValues = new string[0];
            fName = "";
            fValuesCount = 0;
        }

        public override string ToString()
        {
            return this.Name;
        }

        private void SetLineParam()
        {
            if (fValues != null) {
                // Name "X", Values {"1","2"}, Comment "c" gives LineParam "X=1,2" and Line "X=1,2
                // c".
                fLineParam = fName + "=" + string.Join(",", fValues);
                fLine = fLineParam + " " + fComment;
            }
            else
            {
                // With null Values the comment goes into LineParam, e.g. "X= c", and Line is left
                // unchanged.
                fLineParam = fName + "= " + fComment;
            }
        }
    }
}
