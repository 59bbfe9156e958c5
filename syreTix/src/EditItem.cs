/*
 * Holds one editable setting of one of five kinds (free string, string picked from a list, Int64,
 * double, bool) and keeps its value valid. Each internal constructor fixes the kind, checks the
 * starting value against its limits, stores it and records it as the initial value. Each public
 * setter first checks that the item is of the matching kind and that the new value meets the
 * stored limits, then stores it and raises SetValue. reset puts the initial value back and raises
 * Reset, and Changed compares the current value with the initial one.
 */
using System;

namespace syreTix
{
    public class EditItem
    {
        private ItemType fType;
        private string fTag;
        /// <summary>
        /// Boxed current value; its runtime type follows fType (string, Int64, double or bool).
        /// </summary>
        private object fValue;
        /// <summary>
        /// Set once, at the end of each constructor, so it always equals the value the item was
        /// created with; reset and Changed read it.
        /// </summary>
        private object fValueInitial;
        private string fCaption;
        private string fToolTipHelp;
        private int fMaxTextLength; //value field needs to be at most that long
        /// <summary>
        /// The min/max pairs, fMaxTextLength and fForbiddenCharacters are only set by the
        /// constructor of their own kind and keep their default values for the other kinds.
        /// </summary>
        private Int64 fMinInt64;
        private Int64 fMaxInt64;
        private double fMinDouble;
        private double fMaxDouble;
        private string[] fToolTipHelpChoices;
        private string[] fValueChoices;
        /// <summary>
        /// Each character counts on its own; any of them appearing anywhere in a ValString value
        /// makes that value invalid.
        /// </summary>
        private string fForbiddenCharacters;

        /// <summary>
        /// Both events are raised on the calling thread after fValue has already been updated, so
        /// handlers read the new Value from the sender.
        /// </summary>
        internal event ResetHandler Reset;
        internal delegate void ResetHandler(EditItem sender);
        internal event SetValueHandler SetValue;
        internal delegate void SetValueHandler(EditItem sender);

        /// <summary>
        /// The kind is chosen by which constructor overload is called and never changes afterwards.
        /// </summary>
        public enum ItemType { ValString, ValStringChoice, ValInt64, ValDouble, ValBool };
        internal int MaxTextLength { get { return fMaxTextLength; } }
        internal Int64 MinInt64 { get { return fMinInt64; } }
        internal Int64 MaxInt64 { get { return fMaxInt64; } }
        internal double MinDouble { get { return fMinDouble; } }
        internal double MaxDouble { get { return fMaxDouble; } }
        internal string[] ToolTipHelpChoices { get { return fToolTipHelpChoices; } }
        internal string[] ValueChoices { get { return fValueChoices; } }
        internal string ForbiddenCharacters { get { return fForbiddenCharacters; } }

        public string Tag { get { return fTag; } }
        public EditItem.ItemType Type { get { return fType; } }
        public object Value { get { return fValue; } }
        public object ValueInitial { get { return fValueInitial; } }
        public string Caption { get { return fCaption; } }
        public string ToolTipHelp { get { return fToolTipHelp; } }

        /// <summary>
        /// True when the current value differs from the initial one; setting a value back to the
        /// initial value makes it false again.
        /// </summary>
        public bool Changed
        {
            get
            {
                try
                {
                    // Equals on the boxed values compares contents, so two separately boxed Int64
                    // values of 7 count as equal; if Equals throws, the result falls back to
                    // comparing references.
                    return !Value.Equals(ValueInitial);
                }
                catch { return (Value != ValueInitial); }
                
            }
        }

        /// <summary>
        /// Creates a ValString item; Caption and Value must not be null, while ToolTipHelp and
        /// ForbiddenCharacters may be. Tag is stored before the checks run.
        /// </summary>
        internal EditItem(string Tag, string Caption, string ToolTipHelp, string Value, int MaxTextLen, string ForbiddenCharacters) //ValString
        {
            fTag = Tag;

            if (Caption == null)
                throw new System.Exception("EditItem Constructor needs Caption not to be null.");
            if (MaxTextLen < 0 || MaxTextLen > int.MaxValue)
                throw new System.Exception("EditItem Constructor needs MaxTextLen to be between 0 and " + int.MaxValue + ".");
            if (Value == null)
                throw new System.Exception("EditItem Constructor needs Value not to be null.");
            // With MaxTextLen 5, "abcde" is accepted and "abcdef" is rejected.
            if (Value.Length > MaxTextLen)
                throw new System.Exception("EditItem Constructor needs Value's length smaller or equal MaxTextLength.");
            // Removes every forbidden character from a copy; if anything was removed the copy
            // differs from Value. Example: ForbiddenCharacters ";," and Value "a;b" gives "ab",
            // which differs, so the constructor throws.
            string cleanValue = Value;
            if (ForbiddenCharacters != null)
                for (int i = 0; i < ForbiddenCharacters.Length; i++)
                    cleanValue = cleanValue.Replace(ForbiddenCharacters.Substring(i, 1), "");
            if (Value != cleanValue)
                throw new System.Exception("EditItem Constructor needs Valueto not contain any of the characters of ForbiddenCharacters.");

            fType = ItemType.ValString;
            fCaption = Caption;
            fToolTipHelp = ToolTipHelp;
            fValue = Value;
            fMaxTextLength = MaxTextLen;
            fForbiddenCharacters = ForbiddenCharacters;
            fValueInitial = fValue;
        }

        /// <summary>
        /// Only ValString and ValStringChoice items accept strings; any other kind throws, and the
        /// stored value is left unchanged whenever a check fails.
        /// </summary>
        public void setValueString(string Value)
        {
            switch (Type)
            {
                case ItemType.ValString:
                    if (Value == null)
                        throw new System.Exception("EditItem.setValueString not allowed because EditItem with tag " + Tag + " is of type " + Type + " and value is null");
                    if (Value.Length > MaxTextLength)
                        throw new System.Exception("EditItem.setValueString not allowed with Value '" + Value + "' because EditItem with tag " + Tag + " is of type " + Type + " and the length of the value is bigger than MaxTextLength=" + MaxTextLength);

                    // Same forbidden-character test as the constructor, using the limits stored
                    // there.
                    string cleanValue = Value;
                    if (ForbiddenCharacters != null)
                        for (int i = 0; i < ForbiddenCharacters.Length; i++)
                            cleanValue = cleanValue.Replace(ForbiddenCharacters.Substring(i, 1), "");
                    if (Value != cleanValue)
                        throw new System.Exception("EditItem.setValueString not allowed with Value '" + Value + "' because EditItem with tag " + Tag + " is of type " + Type + " and the value contains ForbiddenCharacters=" + ForbiddenCharacters);

                    fValue = Value;
                    OnSetValue();
                    break;
                case ItemType.ValStringChoice:
                    // Matching uses string equality, so case and spacing must match a choice
                    // exactly; with duplicate choices the first match ends the search.
                    // ValueChoices is not null here because the choice constructor rejects null.
                    for (int i = 0; i < ValueChoices.Length; i++)
                        if (ValueChoices[i] == Value)
                        {
                            fValue = Value;
                            OnSetValue();
                            return;
                        }

                    throw new System.Exception("EditItem.setValueString not allowed because EditItem with tag " + Tag + " is of type " + Type + " and value " + Value + "is not part of the choice list.");
                default:
                    throw new System.Exception("EditItem.setValueString not allowed because EditItem with tag " + Tag + " is of type " + Type);
            }

        }

        /// <summary>
        /// Creates a ValStringChoice item. The starting value must be one of ValueChoices;
        /// ToolTipHelpChoices is stored without any check against the length of ValueChoices.
        /// </summary>
        internal EditItem(string Tag, string Caption, string[] ToolTipHelpChoices, string[] ValueChoices, string Value)//ValStringChoice
        {
            fTag = Tag;

            if (Caption == null)
                throw new System.Exception("EditItem Constructor needs Caption not to be null.");

            if (Value == null)
                throw new System.Exception("EditItem Constructor needs Value not to be null.");
            if (ValueChoices == null)
                throw new System.Exception("EditItem Constructor needs ValueChoices not to be null.");
            // Scans the whole list rather than stopping at the first match; the result is the same
            // either way.
            bool valueFound = false;
            for (int i = 0; i < ValueChoices.Length; i++)
                if (ValueChoices[i] == Value) valueFound = true;
            if (!valueFound) throw new System.Exception("EditItem Constructor, ValueChoices needs to contain Value '" + Value + "'");

            fType = ItemType.ValStringChoice;
            fCaption = Caption;
            fToolTipHelpChoices = ToolTipHelpChoices;
            fValueChoices = ValueChoices;
            fValue = Value;
            fValueInitial = fValue;
        }

        /// <summary>
        /// Creates a ValInt64 item whose value must stay within the inclusive range Min to Max.
        /// </summary>
        internal EditItem(string Tag, string Caption, string ToolTipHelp, Int64 Value, Int64 Min, Int64 Max) //ValInt64
        {
            fTag = Tag;

            if (Caption == null)
                throw new System.Exception("EditItem Constructor needs Caption not to be null.");
            // Min must be strictly below Max, so Min=0, Max=0, Value=0 throws even though Value
            // lies inside the range.
            if (Min >= Max || Min > Value || Value > Max)
                throw new System.Exception("EditItem Constructor needs Min <= Value <= Max. Min=" + Min + " Value= " + Value + " Max=" + Max);

            fType = ItemType.ValInt64;
            fCaption = Caption;
            fToolTipHelp = ToolTipHelp;
            fValue = Value;
            fMinInt64 = Min;
            fMaxInt64 = Max;
            fValueInitial = fValue;
        }

        /// <summary>
        /// Both bounds are inclusive: with Min 1 and Max 10, both 1 and 10 are accepted, while 0
        /// and 11 throw.
        /// </summary>
        public void setValueInt64(Int64 Value)
        {
            if (Type != ItemType.ValInt64) throw new System.Exception("EditItem.setValueInt64 not allowed because EditItem with tag " + Tag + " is of type " + Type);
            if (Value < MinInt64) throw new System.Exception("EditItem.setValueInt64 not allowed because EditItem with tag " + Tag + " is of type " + Type + " and value is smaller than MinInt64 (Value=" + Value + " MinInt64=" + MinInt64 + ")");
            if (Value > MaxInt64) throw new System.Exception("EditItem.setValueInt64 not allowed because EditItem with tag " + Tag + " is of type " + Type + " and value is bigger than MaxInt64 (Value=" + Value + " MaxInt64=" + MaxInt64 + ")");
            fValue = Value;
            OnSetValue();
        }

        /// <summary>
        /// Creates a ValDouble item with an inclusive range, like the Int64 overload.
        /// </summary>
        internal EditItem(string Tag, string Caption, string ToolTipHelp, double Value, double Min, double Max) //ValDouble
        {
            fTag = Tag;

            if (Caption == null)
                throw new System.Exception("EditItem Constructor needs Caption not to be null.");
            // Written as negated comparisons so that a NaN in Min, Max or Value makes the test
            // true and throws, because every comparison involving NaN is false.
            if (!(Min < Max) || !(Min <= Value) || !(Value <= Max)) 
                throw new System.Exception("EditItem Constructor needs Min <= Value <= Max. Min=" + Min + " Value= " + Value + " Max=" + Max);

            fType = ItemType.ValDouble;
            fCaption = Caption;
            fToolTipHelp = ToolTipHelp;
            fValue = Value;
            fMinDouble = Min;
            fMaxDouble = Max;
            fValueInitial = fValue;
        }

        /// <summary>
        /// Bounds are inclusive, with the limits that the ValDouble constructor stored.
        /// </summary>
        public void setValueDouble(double Value)
        {
            if (Type != ItemType.ValDouble) throw new System.Exception("EditItem.setValueDouble not allowed because EditItem with tag " + Tag + " is of type " + Type);
            if (Value < MinDouble) throw new System.Exception("EditItem.setValueDouble not allowed because EditItem with tag " + Tag + " is of type " + Type + " and value is smaller than MinDouble (Value=" + Value + " MinDouble=" + MinDouble + ")");
            if (Value > MaxDouble) throw new System.Exception("EditItem.setValueDouble not allowed because EditItem with tag " + Tag + " is of type " + Type + " and value is bigger than MaxDouble (Value=" + Value + " MaxDouble=" + MaxDouble + ")");
            fValue = Value;
            OnSetValue();
        }

        /// <summary>
        /// Creates a ValBool item; there are no limits beyond a non-null Caption.
        /// </summary>
        internal EditItem(string Tag, string Caption, string ToolTipHelp, Boolean Value) //ValBool
        {
            fTag = Tag;

            if (Caption == null)
                throw new System.Exception("EditItem Constructor needs Caption not to be null.");
            fType = ItemType.ValBool;
            fCaption = Caption;
            fToolTipHelp = ToolTipHelp;
            fValue = Value;
            fValueInitial = fValue;
        }

        /// <summary>
        /// Any bool is accepted once the kind check passes.
        /// </summary>
        public void setValueBool(bool Value)
        {
            if (Type != ItemType.ValBool) throw new System.Exception("EditItem.setValueBool not allowed because EditItem with tag " + Tag + " is of type " + Type);
            fValue = Value;
            OnSetValue();
        }

        /// <summary>
        /// Raises only Reset, not SetValue, so listeners that track edits must subscribe to both
        /// events.
        /// </summary>
        public void reset()
        {
            fValue = fValueInitial;
            OnReset();
        }

        private void OnReset()
        {
            // Copying the delegate into a local is not done, so the null check and the call read
            // the event field separately.
            if (Reset != null) //If there are any registered functions, run them
                Reset(this);
        }

        private void OnSetValue()
        {
            if (SetValue != null) //If there are any registered functions, run them
                SetValue(this);
        }
    }
}
