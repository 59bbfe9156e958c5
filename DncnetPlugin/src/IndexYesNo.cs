/*
 * Reads a prompt policy from a parameter file through Init. The policy holds whether to ask the
 * user, up to four event codes, and the message text and title. All values except UserResponse are
 * fixed in the constructor. UserResponse starts as NONE and is the only state callers can change.
 */
using syreTix;
using System;

namespace DncnetPlugin
{
	public sealed class IndexYesNo
	{
		public enum IndexYesNoCause
		{
			NONE,
			ASK_YES,
			ASK_NO,
			ALWAYS
		}
		public enum UserResponseResult
		{
			NONE,
			YES,
			NO
		}
		private sealed class InitDefaultValue
		{
			private readonly Init init;
			public InitDefaultValue(Init init)
			{
				this.init = init;
			}
			/// <summary>
			/// Returns the stored value when TryGetParamValue finds the name. Otherwise it returns
			/// defaultValue.
			/// </summary>
			public string GetParamOrDefault(string paramName, string defaultValue)
			{
				string value;
				string result = defaultValue;
				if (init.TryGetParamValue(paramName, out value))
				{
					result = value;
				}
				return result;
			}
		}
		private readonly IndexYesNoCause cause;
		private readonly string eventCode1;
		private readonly string eventCode2;
		private readonly string eventCode3;
		private readonly string eventCode4;
		private readonly string messageText;
		private readonly string messageTitle;

		public IndexYesNo(string filePath)
		{
			Init init = new Init(filePath, true, false);
			InitDefaultValue initDefaultValue = new InitDefaultValue(init);
			// The cause stays ASK_YES when ASK is absent. It also stays ASK_YES for any ASK value
			// other than NO or ALWAYS, compared without regard to case, so YES, yes and unknown
			// words all ask with yes. The constructor never sets NONE.
			IndexYesNoCause tmpCause = IndexYesNoCause.ASK_YES;
			if (init.ParamExists("ASK"))
			{
				string value = initDefaultValue.GetParamOrDefault("ASK", "YES");
				if (value.Equals("NO", StringComparison.OrdinalIgnoreCase))
					tmpCause = IndexYesNoCause.ASK_NO;
				else if (value.Equals("ALWAYS", StringComparison.OrdinalIgnoreCase))
					tmpCause = IndexYesNoCause.ALWAYS;
			}
			cause = tmpCause;
			// Only EVENT_CODE1 has a non-empty default, L1. The other codes and both message
			// settings default to an empty string, never null.
			eventCode1 = initDefaultValue.GetParamOrDefault("EVENT_CODE1", "L1");
			eventCode2 = initDefaultValue.GetParamOrDefault("EVENT_CODE2", string.Empty);
			eventCode3 = initDefaultValue.GetParamOrDefault("EVENT_CODE3", string.Empty);
			eventCode4 = initDefaultValue.GetParamOrDefault("EVENT_CODE4", string.Empty);
			messageText = initDefaultValue.GetParamOrDefault("MESSAGETEXT", string.Empty);
			messageTitle = initDefaultValue.GetParamOrDefault("MESSAGETITLE", string.Empty);
			UserResponse = UserResponseResult.NONE;
		}

		public IndexYesNoCause Cause
		{
			get
			{
				return cause;
			}
		}

		public string EventCode1
		{
			get
			{
				return eventCode1;
			}
		}

		public string EventCode2
		{
			get
			{
				return eventCode2;
			}
		}

		public string EventCode3
		{
			get
			{
				return eventCode3;
			}
		}

		public string EventCode4
		{
			get
			{
				return eventCode4;
			}
		}

		public UserResponseResult UserResponse { get; set; }

		public string MessageText
		{
			get
			{
				return messageText;
			}
		}

		public string MessageTitle
		{
			get
			{
				return messageTitle;
			}
		}
	}
}
