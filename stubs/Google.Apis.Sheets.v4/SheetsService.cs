// Stand-in for Google.Apis.Sheets.v4 (not served by any registry here). Only the members the
// program calls. Nothing is sent anywhere: each sheet of a spreadsheet is a CSV file,
// <folder>/<spreadsheet id>/<sheet name>.csv, one row a line, where <folder> is the environment
// variable EVVIVIK_SHEETS_DIR or else the folder "Sheets" next to the program. Get reads back the
// cells in the range as the service gives them (text, trailing empty cells and rows left out, no
// Values when empty), Append adds the rows after the last row that has data, Update writes the
// cells of an A1 range such as "Customer Data!A5:M5". A missing spreadsheet folder or sheet file
// gives the service's errors (404 / "Unable to parse range").
// The credential and BaseClientService.Initializer come from the served Google.Apis.Auth and
// Google.Apis.
namespace Google.Apis.Sheets.v4
{
    using Google.Apis.Services;
    using Google.Apis.Sheets.v4.Data;

    public class SheetsService : BaseClientService
    {
        public SheetsService(Initializer initializer) : base(initializer)
        {
            Spreadsheets = new SpreadsheetsResource(this);
        }

        public class Scope
        {
            public static string Spreadsheets = "https://www.googleapis.com/auth/spreadsheets";
        }

        public virtual SpreadsheetsResource Spreadsheets { get; }

        public override System.Collections.Generic.IList<string> Features => new string[0];
        public override string Name => "sheets";
        public override string BaseUri => "https://sheets.googleapis.com/";
        public override string BasePath => "";
    }

    /// <summary>
    /// Of the request parameters only OauthToken is kept, and Execute is abstract, each request
    /// reading or writing the local CSV files; in the library these requests derive from
    /// ClientServiceRequest, whose Execute sends the request over HTTP.
    /// </summary>
    public abstract class SheetsBaseServiceRequest<TResponse>
    {
        public virtual string OauthToken { get; set; }
        public abstract TResponse Execute();
    }

    public class SpreadsheetsResource
    {
        public SpreadsheetsResource(SheetsService service)
        {
            Values = new ValuesResource(service);
        }

        public virtual ValuesResource Values { get; }

        public class ValuesResource
        {
            private readonly SheetsService service;

            public ValuesResource(SheetsService service)
            {
                this.service = service;
            }

            public virtual GetRequest Get(string spreadsheetId, string range)
            {
                return new GetRequest(service, spreadsheetId, range);
            }

            public virtual AppendRequest Append(ValueRange body, string spreadsheetId, string range)
            {
                return new AppendRequest(service, body, spreadsheetId, range);
            }

            public virtual UpdateRequest Update(ValueRange body, string spreadsheetId, string range)
            {
                return new UpdateRequest(service, body, spreadsheetId, range);
            }

            public class GetRequest : SheetsBaseServiceRequest<ValueRange>
            {
                public GetRequest(SheetsService service, string spreadsheetId, string range)
                {
                    SpreadsheetId = spreadsheetId;
                    Range = range;
                }

                public virtual string SpreadsheetId { get; private set; }
                public virtual string Range { get; private set; }

                public override ValueRange Execute()
                {
                    return SheetStore.Get(SpreadsheetId, Range);
                }
            }

            public class AppendRequest : SheetsBaseServiceRequest<AppendValuesResponse>
            {
                public AppendRequest(SheetsService service, ValueRange body, string spreadsheetId, string range)
                {
                    Body = body;
                    SpreadsheetId = spreadsheetId;
                    Range = range;
                }

                public virtual string SpreadsheetId { get; private set; }
                public virtual string Range { get; private set; }
                public virtual ValueInputOptionEnum? ValueInputOption { get; set; }
                /// <summary>
                /// InsertDataOption is accepted but never passed to the store, unlike the service,
                /// where INSERT_ROWS inserts new rows for the data instead of overwriting the cells
                /// after the table.
                /// </summary>
                public virtual InsertDataOptionEnum? InsertDataOption { get; set; }
                private ValueRange Body { get; set; }

                public enum ValueInputOptionEnum
                {
                    INPUTVALUEOPTIONUNSPECIFIED = 0,
                    RAW = 1,
                    USERENTERED = 2,
                }

                public enum InsertDataOptionEnum
                {
                    OVERWRITE = 0,
                    INSERTROWS = 1,
                }

                public override AppendValuesResponse Execute()
                {
                    // Only whether an input option is set is checked, so RAW and USERENTERED
                    // values are stored alike, whereas the service parses USER_ENTERED input as if
                    // typed into the UI.
                    SheetStore.RequireInputOption(ValueInputOption.HasValue && ValueInputOption != ValueInputOptionEnum.INPUTVALUEOPTIONUNSPECIFIED);
                    return SheetStore.Append(SpreadsheetId, Range, Body);
                }
            }

            public class UpdateRequest : SheetsBaseServiceRequest<UpdateValuesResponse>
            {
                public UpdateRequest(SheetsService service, ValueRange body, string spreadsheetId, string range)
                {
                    Body = body;
                    SpreadsheetId = spreadsheetId;
                    Range = range;
                }

                public virtual string SpreadsheetId { get; private set; }
                public virtual string Range { get; private set; }
                public virtual ValueInputOptionEnum? ValueInputOption { get; set; }
                private ValueRange Body { get; set; }

                public enum ValueInputOptionEnum
                {
                    INPUTVALUEOPTIONUNSPECIFIED = 0,
                    RAW = 1,
                    USERENTERED = 2,
                }

                public override UpdateValuesResponse Execute()
                {
                    SheetStore.RequireInputOption(ValueInputOption.HasValue && ValueInputOption != ValueInputOptionEnum.INPUTVALUEOPTIONUNSPECIFIED);
                    return SheetStore.Update(SpreadsheetId, Range, Body);
                }
            }
        }
    }
}

namespace Google.Apis.Sheets.v4.Data
{
    using System.Collections.Generic;

    public class ValueRange
    {
        public virtual string MajorDimension { get; set; }
        public virtual string Range { get; set; }
        public virtual IList<IList<object>> Values { get; set; }
    }

    public class AppendValuesResponse
    {
        public virtual string SpreadsheetId { get; set; }
        public virtual string TableRange { get; set; }
        public virtual UpdateValuesResponse Updates { get; set; }
    }

    public class UpdateValuesResponse
    {
        public virtual string SpreadsheetId { get; set; }
        public virtual string UpdatedRange { get; set; }
        public virtual int? UpdatedRows { get; set; }
        public virtual int? UpdatedColumns { get; set; }
        public virtual int? UpdatedCells { get; set; }
    }
}
