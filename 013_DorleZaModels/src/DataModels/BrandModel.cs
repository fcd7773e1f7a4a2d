/*
 * Maps a brand record onto the Dapper base model, keeping its key in the inherited Id and exposing
 * the code and description as its data fields.
 */
using Torvovia.Core;
using Torvovia.Core.DapperEntityModels;
using Torvovia.Interfaces;
using System;
using System.Collections.Generic;
using System.Data.Common;

namespace DorleZa.Models.DataModels
{
	public class BrandModel : BaseDapperEntityModel<int>
	{
		public int BrandId { get { return Convert.ToInt32(Id); } set { Id = value; } }

		public string BrandCode { get; set; }

		public string BrandDescription { get; set; }

		public override IDapperEntityModel CreateNewInstance() { return new BrandModel(); }

		public override string GetPrimaryKeyFieldName() => "BrandId";

		/// <summary>
		/// A BrandId of 0, the default for an unset int, marks the record as new.
		/// </summary>
		public override bool IsNew() => BrandId == 0;

		public override Dictionary<string, object> AsDictionary()
		{
			return new Dictionary<string, object>()
			{
				{ "BrandCode", BrandCode },
				{ "BrandDescription", BrandDescription },
			};
		}

	}
}
