/*
 * Maps a packrun downtime record onto the Dapper base model, keeping its key in the inherited Id.
 * It links a packrun to a downtime reason and records a duration and comments.
 */
using Torvovia.Core;
using Torvovia.Core.DapperEntityModels;
using Torvovia.Interfaces;
using System;
using System.Collections.Generic;
using System.Data.Common;

namespace DorleZa.Models.DataModels
{
	public class PackrunDowntimeModel : BaseDapperEntityModel<int>
	{
		/// <summary>
		/// Reads the inherited Id through Convert.ToInt32 and writes the value straight back to it.
		/// </summary>
		public int PackrunDowntimeId { get { return Convert.ToInt32(Id); } set { Id = value; } }

		public int PackrunId { get; set; }

		public int DowntimeReasonId { get; set; }

		public int Duration { get; set; }

		public string Comments { get; set; }

		public override IDapperEntityModel CreateNewInstance() { return new PackrunDowntimeModel(); }

		public override string GetPrimaryKeyFieldName() => "PackrunDowntimeId";

		public override bool IsNew() => PackrunDowntimeId == 0;

		/// <summary>
		/// Includes the PackrunDowntimeId key alongside the data fields.
		/// </summary>
		public override Dictionary<string, object> AsDictionary()
		{
			return new Dictionary<string, object>()
			{
				{ "PackrunDowntimeId", PackrunDowntimeId },
				{ "PackrunId", PackrunId },
				{ "DowntimeReasonId", DowntimeReasonId },
				{ "Duration", Duration },
				{ "Comments", Comments },
			};
		}

	}
}
