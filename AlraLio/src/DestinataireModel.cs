/*
 * Holds one recipient of a note: a user ID and an optional team, plus selection state, display
 * name, comment and an acknowledgement timestamp. The ID and team are fixed at construction and
 * combined into Key, which callers use to match recipients. Equality and hashing compare Name and
 * Team instead.
 */
using System;

namespace AlraLio
{
	public class DestinataireModel
	{
		readonly int idDestinataire;
		readonly string team;

		readonly string key;

		public DestinataireModel(int idDestinataire, bool selected, string name, string team, DateTime? timestamp, string comment)
		{
			this.idDestinataire = idDestinataire;
			Selected = selected;
			Name = name;
			// A null team becomes empty, so Team, Key, Equals and GetHashCode can use it without
			// null checks.
			this.team = team == null ? string.Empty : team;
			Timestamp = timestamp;
			Comment = comment;

			key = CreateKeyUserTeam(idDestinataire, this.team);
		}

		public int IDDestinataire
		{
			get
			{
				return idDestinataire;
			}
		}

		public bool Selected
		{
			get;
			set;
		}

		public string Name
		{
			get;
			set;
		}

		public string Team
		{
			get
			{
				return team;
			}
		}

		public bool AcknowledgeNotification
		{
			get
			{
				// A recipient counts as acknowledged as soon as any timestamp is set, whatever its
				// value.
				return Timestamp.HasValue;
			}
		}

		public DateTime? Timestamp
		{
			get;
			set;
		}

		public string Comment
		{
			get;
			set;
		}

		public string Key
		{
			get
			{
				return key;
			}
		}

		public override bool Equals(object obj)
		{
			if (obj == null || GetType() != obj.GetType()) return false;

			DestinataireModel other = obj as DestinataireModel;
			return Name.Equals(other.Name) && Team.Equals(other.Team);
		}

		public override int GetHashCode()
		{
			// Uses the same two fields as Equals, so equal objects get equal hashes.
			return 31 * Name.GetHashCode() + Team.GetHashCode();
		}

		public static string CreateKeyUserTeam(int userId, string team)
		{
			// Example: user 12 with team "3" gives "12-3". With a null or empty team it gives
			// "12-", so a user without a team has a distinct key.
			return Convert.ToString(userId) + "-" + (string.IsNullOrEmpty(team) ? string.Empty : team);
		}
	}
}
