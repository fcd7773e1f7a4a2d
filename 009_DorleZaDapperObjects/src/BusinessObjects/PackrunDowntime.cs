using System; 
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Common;
using Dapper; using Dapper.Contrib;
using Torvovia.Core;
using Torvovia.Core.DapperEntityModels;
using Torvovia.Interfaces;
using System.Linq;

using DorleZa.Models.DataModels;
using DorleZa.DapperObjects.Queries.PackrunDowntime;

namespace DorleZa.DapperObjects.BusinessObjects
{
    public class PackrunDowntime : BaseDapperBusinessObject<int, PackrunDowntimeModel>
    {
        public const string TABLE_NAME = "[dbo].[PackrunDowntime]";
        public const string CLASS_NAME_AS_TEXT = "Packrun Downtime";

        public override string TableName { get { return TABLE_NAME; } }
        public override string ClassNameToText { get { return CLASS_NAME_AS_TEXT; } }
        public override bool IsNew { get { return this.Model.IsNew(); } }
        public override string UniqueDescription { get { return $"{this.Model.PackrunId}"; } }

        public PackrunDowntime(ISystemArguments sysArgs, DbTransaction dbTrans = null) : base(sysArgs, dbTrans)
        {
            this.Model = new PackrunDowntimeModel();
        }

        public override void AddNew()
        {
            this.Model = new PackrunDowntimeModel();
            this.SetDefaults();
        }

        public override IMethodResult DeleteChildren(object id)
        {
            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }

        public override IMethodResult DeleteRecordOk(object id, bool ignoreWarnings)
        {
            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }

        public override IBindingList FetchListForListControl(IDapperFilterArguments args = null)
        {
            return new FetchListQuery(this.SysArgs, this.Dap.DbTrans).Execute(args);
        }

        /// <summary>
        /// Returns the records matching the filter arguments for use in combo controls.
        /// </summary>
        /// <param name="fargs">Filter Arguments</param>
        /// <returns>List of matching records</returns>
        public override IEnumerable<Object> FetchListForComboControl(IDapperFilterArguments fargs)
        {
            return new FetchListForComboControlQuery(this.SysArgs, this.Dap.DbTrans).Execute(fargs);
        }

        /// <summary>
        /// Returns a list of writeable field properties (excludes primary key fields)
        /// </summary>
        /// <returns>List of fields that can be written to</returns>
        public override List<string> GetListOfWritableFields()
        {
            return new List<string>()
                {
                    "PackrunDowntimeId",
                    "PackrunId",
                    "DowntimeReasonId",
                    "Duration",
                    "Comments",
                    "DeletedDate"
                }.Except(GetListOfReadOnlyFields()).ToList();
        }

        public override IDapperEntityModel PopulateModelFromQueryModel(IDapperQueryModel qm)
        {
            var model = new PackrunDowntimeModel();
            SetDefaults(ref model);

            model.PackrunDowntimeId = (int)qm.GetMappedFieldValue("PackrunDowntimeId").Value;
            model.PackrunId = (int)qm.GetMappedFieldValue("PackrunId").Value;
            model.DowntimeReasonId = (int)qm.GetMappedFieldValue("DowntimeReasonId").Value;
            model.Duration = (int)qm.GetMappedFieldValue("Duration").Value;
            model.Comments = (string)qm.GetMappedFieldValue("Comments").Value;
            return model;
        }

        public override IMethodResult ReActivateChildren(object id, DateTime deletedDate)
        {
            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }

        /// <summary>
        /// Sets current Packrun Downtime Model to default values
        /// </summary>
        /// <param name="model">Packrun Downtime Data Model</param>
        public override void SetDefaults(ref PackrunDowntimeModel model)
        {
            model.PackrunDowntimeId = 0;
            model.PackrunId = -1;
            model.DowntimeReasonId = 0;
            model.Duration = 0;
            model.Comments = string.Empty;
            model.DeletedDate = Constants.EmptyDateValue;
            model.ConcurTimeStamp = null;
        }

        /// <summary>
        /// Validates current record within data model.
        /// </summary>
        /// <returns>List of errors</returns>
        public override List<IValidateRecordResult> ValidateRecord()
        {
            var errors = new List<IValidateRecordResult>();

            if (this.Model.PackrunId <= 0)
            {
                errors.Add(new ValidateRecordResult("PackrunId", "Packrun must be specified."));
            }
            if (this.Model.DowntimeReasonId == 0)
            {
                errors.Add(new ValidateRecordResult("DowntimeReasonId", "Downtime Reason must be specified."));
            }
            if (this.Model.Duration == 0)
            {
                errors.Add(new ValidateRecordResult("Duration", "Duration must be specified."));
            }
            return errors;
        }

        /// <summary>
        /// Returns an enumerable collection of Packrun Downtime Models. The collection will contain 
        /// all records which match the specified Packrun.
        /// </summary>
        /// <param name="fieldNames">Field names: If null or empty, all fields will be returned</param>
        /// <param name="packrunId">Packrun identifier</param>
        /// <param name="deletedDate">Only records with a deleted date on or after deletedDate will be returned</param>
        /// <returns>Enumerable collection of Models</returns>
        public IEnumerable<PackrunDowntimeModel> FetchListWithPropertiesByPackrunId(string[] fieldNames, int packrunId, DateTime deletedDate)
        {
            var fargs = this.CreateFilterArguments();
            fargs.Add("PackrunId", packrunId, "=");
            fargs.Add("DeletedDate", deletedDate, ">=");
            return FetchListWithProperties(fieldNames, fargs).Cast<PackrunDowntimeModel>();
        }
        /// <summary>
        /// Returns the number of records that match the specified Packrun and deleted date.
        /// </summary>
        /// <param name="packrunId">Packrun identifier</param>
        /// <param name="deletedDate">Only records whose deleted date equals deletedDate will be counted</param>
        /// <returns>Count of records</returns>
        public int RecordCountByPackrunId(int packrunId, DateTime deletedDate)
        {
            var fargs = this.CreateFilterArguments();
            fargs.Add("PackrunId", packrunId, "=");
            fargs.Add("DeletedDate", deletedDate, "=");
            return RecordCount(fargs);
        }
    }
}
