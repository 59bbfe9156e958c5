using System;

namespace DncnetPlugin
{
	/// <summary>
	/// Class that represent a Pot file to reset
	/// </summary>
	internal sealed class IsoFileToReset
	{
		#region Fields

		/// <summary>
		/// Pot file object
		/// </summary>
		private readonly PotFile potFile;

		/// <summary>
		/// Message to show when we want to reset
		/// </summary>
		string message;

		/// <summary>
		/// Do we see error ?
		/// </summary>
		public bool HasError;
		#endregion // Fields

		#region Constructor
		/// <summary>
		/// Initializes a new instance of the <see cref="IsoFileToReset"/> class.
		/// </summary>
		/// <param name="potFile">The potential file</param>
		internal IsoFileToReset(PotFile potFile)
		{
			this.potFile = potFile;
			// Message starts empty, and the setter turns null into empty too, so readers never see
			// null.
			this.message = String.Empty;
		}
		#endregion // Constructor

		#region Properties
		/// <summary>
		/// Gets the ISO identifier (Pot file name without extension)
		/// </summary>
		public string IdIso
		{
			// IdIso, Locked and Double are read from the wrapped Pot file on each get, so they
			// follow its current state.
			get
			{
				return potFile.FileNameWithoutExt;
			}
		}
		/// <summary>
		/// Gets a value indicating whether this <see cref="IsoFileToReset"/> is locked.
		/// </summary>
		public bool Locked
		{
			get
			{
				return potFile.Locked;
			}
		}

		/// <summary>
		/// Gets a value indicating whether this <see cref="IsoFileToReset"/> is double.
		/// </summary>
		public bool Double
		{
			get
			{
				return potFile.Double;
			}
		}
		/// <summary>
		/// Gets or sets the message.
		/// </summary>
		/// <value>The message.</value>
		public string Message
		{
			get
			{
				return this.message;
			}

			set
			{
				// A null value is stored as String.Empty, so Message never returns null.
				this.message = (null == value) ? String.Empty : value;
			}
		}
		#endregion // Properties

		#region Methods
		/// <summary>
		/// Deletes the POT file.
		/// </summary>
		/// <returns>true if sucesss, false else</returns>
		public bool Delete(out string errMsg)
		{
			// The result and error text come straight from the Pot file; this class does not set
			// HasError itself.
			return this.potFile.Delete(out errMsg);
		}
		#endregion // Methods
	}
}
