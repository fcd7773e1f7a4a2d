/*
 * Wraps a BrandModel in the shared Dapper business-object base so that brands can be created,
 * validated, listed and looked up by code. AddNew and PopulateModelFromQueryModel both start from
 * SetDefaults. ValidateRecord checks required fields, and ValidateRecordUsingDatabase checks that
 * the code is unique. List fetches hand off to the query classes in Queries.Brand. The two
 * interface implementations let file imports find a brand by its code and let characteristic-type
 * callers read column names and a DataTable combo list.
 */
using System; using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using Dapper; using Dapper.Contrib;
using Torvovia.Core;
using Torvovia.Core.DapperEntityModels;
using Torvovia.Interfaces;
using System.Linq;

using DorleZa.Models.DataModels;
using DorleZa.Interfaces;

namespace DorleZa.DapperObjects.BusinessObjects
{
    public class Brand : BaseDapperBusinessObject<int, BrandModel>, IFileImportObjectValidator, ICharacteristicType
    {
        public const string TABLE_NAME = "[dbo].[Brand]";
        public const string CLASS_NAME_AS_TEXT = "Brand";

        public override string TableName { get { return TABLE_NAME; } }
        public override string ClassNameToText { get { return CLASS_NAME_AS_TEXT; } }
        public override bool IsNew { get { return this.Model.IsNew(); } }
        /// <summary>
        /// BrandCode is the value that ValidateRecordUsingDatabase keeps unique, so it identifies a
        /// record in messages.
        /// </summary>
        public override string UniqueDescription { get { return this.Model.BrandCode; } }

        #region ICharacteristicType Members

        /// <summary>
        /// The setter casts straight to int, so a boxed value of any other type, such as a long,
        /// throws InvalidCastException.
        /// </summary>
        object IFileImportObjectValidator.ID
        {
            get { return Model.BrandId; }
            set { this.Model.BrandId = (int)value; }
        }
        /// <summary>
        /// These return column names rather than values, and they match the names used in
        /// GetListOfWritableFields and the combo queries.
        /// </summary>
        string ICharacteristicType.PrimaryKeyId				{ get { return "BrandId"; } }
        string ICharacteristicType.FindMember				{ get { return "BrandCode"; } }
        string ICharacteristicType.DisplayClassName			{ get { return "BrandDescription"; } }
        string ICharacteristicType.DescriptionField         { get { return this.Model.BrandDescription; } }
        #endregion


        public Brand(ISystemArguments sysArgs, DbTransaction dbTrans = null) : base(sysArgs, dbTrans)
        {
            // Unlike AddNew, the constructor does not call SetDefaults, so the model's fields are
            // not reset to the defaults here.
            this.Model = new BrandModel();
        }

        public override void AddNew()
        {
            this.Model = new BrandModel();
            this.SetDefaults();
        }

        /// <summary>
        /// Brand has no child records handled here, so this and the delete and reactivate checks
        /// below always return Ok.
        /// </summary>
        public override IMethodResult DeleteChildren(object id)
        {
            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }

        public override IMethodResult DeleteRecordOk(object id, bool ignoreWarnings)
        {
            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }

        public override IEnumerable<Object> FetchListForComboControl(IDapperFilterArguments fargs)
        {
            return new Queries.Brand.FetchListForComboControlQuery(this.SysArgs, this.Dap.DbTrans).Execute(fargs);
        }

        public override System.ComponentModel.IBindingList FetchListForListControl(IDapperFilterArguments args = null)
        {
            return new Queries.Brand.FetchListQuery(this.SysArgs, this.Dap.DbTrans).Execute(args);
        }

        public override List<string> GetListOfWritableFields()
        {
            // Except removes any name that the base reports as read-only. ConcurTimeStamp is not
            // listed, so it is never written through this list.
            return new List<string>()
                {
                    "BrandId",
                    "BrandCode",
                    "BrandDescription",
                    "DeletedDate"
                }.Except(GetListOfReadOnlyFields()).ToList();
        }

        public override IDapperEntityModel PopulateModelFromQueryModel(IDapperQueryModel qm)
        {
            var model = new BrandModel();
            // Defaults are applied first so that DeletedDate and ConcurTimeStamp, which are not
            // copied below, hold known values. The casts throw if a mapped value is null.
            SetDefaults(ref model);

            model.BrandId = (int)qm.GetMappedFieldValue("BrandId").Value;
            model.BrandCode = (string)qm.GetMappedFieldValue("BrandCode").Value;
            model.BrandDescription = (string)qm.GetMappedFieldValue("BrandDescription").Value;
            return model;
        }

        public override IMethodResult ReActivateChildren(object id, DateTime deletedDate)
        {
            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }

        public override void SetDefaults(ref BrandModel model)
        {
            model.BrandId = 0;
            model.BrandCode = string.Empty;
            model.BrandDescription = string.Empty;
            model.DeletedDate = Constants.EmptyDateValue;
            model.ConcurTimeStamp = null;
        }

        public override List<IValidateRecordResult> ValidateRecord()
        {
            var errors = new List<IValidateRecordResult>();

            // IsNullOrEmpty accepts whitespace, so a code of "  " passes this check.
            if (string.IsNullOrEmpty(this.Model.BrandCode))
            {
                errors.Add(new ValidateRecordResult("BrandCode", "Code must be specified."));
            }
            if (string.IsNullOrEmpty(this.Model.BrandDescription))
            {
                errors.Add(new ValidateRecordResult("BrandDescription", "Description must be specified."));
            }

            return errors;
        }

        public byte[] GetMaxTimestamp()
        {
            // MAX over an empty table yields NULL rather than no row.
            string sql = "SELECT MAX(ConcurTimeStamp) FROM " + TableName;
            var fargs = CreateFilterArguments();
            // The filter is cleared so that no parameters or WHERE text go with the query.
            fargs.Clear();
            return Dap.ExecuteFirstOrDefault<byte[]>(sql, fargs);
        }

        public List<BrandModel> FetchBrands(IDapperFilterArguments fargs = null)
        {
            // With no filter given, an empty one is used, so every brand row is fetched.
            if (fargs == null)
            {
                fargs = CreateFilterArguments();
                fargs.Clear();
            }
            return FetchListWithProperties(fargs).Cast<BrandModel>().ToList();
        }
        protected override void ValidateRecordUsingDatabase(List<IValidateRecordResult> errors)
        {
            var fargs = CreateFilterArguments();
            fargs.Clear();
            fargs.Add("BrandCode", this.Model.BrandCode, "=");
            // Excluding the record's own id stops an existing brand from clashing with itself. For
            // example, brand 5 with code "ABC" counts only other rows coded "ABC", while a new
            // brand with id 0 is checked against every row. There is no DeletedDate condition, so
            // deleted rows count as well.
            fargs.Add("BrandId", this.Model.BrandId, "<>");
            if (this.RecordCount(fargs) > 0) errors.Add(new ValidateRecordResult("BrandCode", "A record with this Code already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."));
            // The base checks run after the code check and add to the same error list.
            base.ValidateRecordUsingDatabase(errors);
        }

        public IMethodResult OpenRecordByBrandCode(string brandCode)
        {
            var fargs = CreateFilterArguments();
            fargs.Clear();
            fargs.Add("BrandCode", brandCode, "=");
            return this.OpenRecordByFilterArguments(fargs);
        }
        DataTable ICharacteristicType.FetchListForComboControl()
        {
            return FetchListForComboControlAsDataTable();
        }

        public DataTable FetchListForComboControlAsDataTable()
        {
            // NB Using DataTables is depreciated - now using Dapper which by passes DataSets altogether - see FetchListForComboControl
            string sql = @"
                    SELECT 
                        dbo.Brand.BrandId AS ID,
                        dbo.Brand.BrandCode AS [Code],
                        dbo.Brand.BrandDescription AS [Description]
                    FROM dbo.Brand
                ";
            var filterArgs = new FilterArguments();
            // Only rows with BrandId > 0 are returned.
            filterArgs.FilterParameters.Add(new FilterParameter(this.TableName, "BrandId", DbType.Int32, 0, ">"));
            string where = Data.CreateWhereFromArrayList(filterArgs);

            // The command is disposed once the DataTable has been filled and returned.
            using (DbCommand cmd = Data.CreateCommand(this.SysArgs, this.Dap.DbTrans, filterArgs, sql, where))
            {
                return Data.ExecuteDataTable(this.SysArgs, this.Dap.DbTrans, cmd);
            }
        }

        IMethodResult IFileImportObjectValidator.ValidateRecordForImport(ref string code, string parentCode, bool requiredField)
        {
            try
            {
                // An empty code is an error only when the field is required. Otherwise it becomes
                // "N/A" through ref, so the caller sees the substituted code and a brand coded
                // "N/A" must exist.
                if (requiredField && string.IsNullOrEmpty(code))
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Error, "Brand Code is required.");
                }
                else
                {
                    if (string.IsNullOrEmpty(code)) code = "N/A";
                    // Any status other than Ok, including an error while opening, is reported as
                    // NotFound.
                    if (this.OpenRecordByBrandCode(code).Result != IMethodResult.MethodResultStatus.Ok)
                    {
                        return new MethodResult(IMethodResult.MethodResultStatus.NotFound, this.ClassNameToText + " record not found (BrandCode=" + code + ").");
                    }
                }
            }
            catch (Exception ex)
            {
                // Exceptions are not rethrown but returned as a result that carries the exception
                // and the code tried.
                return new MethodResult("Error opening " + this.ClassNameToText + " (" + code + ")", ex);
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }
    }
}
