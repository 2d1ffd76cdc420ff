using System;

namespace CyviTia.AddinUtils
{
	// Stores a single account id and latest time for syncing that account.
	// Used to construct a list of these for serialisation.
	public class SyncTime
	{
		/// <summary>
		/// Public and parameterless so a serialiser can create instances.
		/// </summary>
		public SyncTime() { }
		public string AccountID;
		public DateTime LatestTime;
	}
}
