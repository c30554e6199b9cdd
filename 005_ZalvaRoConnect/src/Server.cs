/*
 * Client for a remote service. Each request object is serialized to JSON, encrypted and
 * URL-encoded into a query-string token. Authorize and GetData then fetch a reply, decrypt it and
 * deserialize the JSON. Redirect instead opens the built address through FileLinker. The instance
 * holds two base addresses read from application settings, plus an ApplicationID and AccessKey
 * that fill any blank key fields in a request. A request stored on the instance is used when a
 * method gets none, and each parsed reply is saved back. Results are reported through the Complete
 * and Error events; the fetching methods return null when no reply was parsed.
 */
using Microsoft.VisualBasic;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using ZalvaRo.Net;
using static ZalvaRo.Objects.StockData;
using ZalvaRo.System32;

namespace ZalvaRo.Connect
{
    /// <summary>
    /// Holds connection settings, the last requests and replies, and the methods that turn a
    /// request into an encrypted token and send it. Nothing here is synchronized, so one instance
    /// shared across threads can have its stored requests and replies overwritten between calls.
    /// </summary>
    public class Server
    {
        /// <summary>
        /// Signature for the Complete event, which takes no arguments; handlers read the saved
        /// reply from AuthorizationResponse or DataResponse, or use the returned object.
        /// </summary>
        public delegate void CompleteEventHandler();
        /// <summary>
        /// Signature for the Error event; the message passed is one of the fixed strings "Invalid
        /// Request", "Invalid Response" or "Unknown Error", never the text of the exception that
        /// was caught.
        /// </summary>
        public delegate void ErrorEventHandler(string sErrorMsg);

        /// <summary>
        /// Raised only after a reply has been deserialized to a non-null object and saved; a
        /// handler that throws is caught by the surrounding try, which then raises Error with
        /// "Unknown Error" even though the reply was already stored and is still returned.
        /// </summary>
        public event CompleteEventHandler Complete;
        /// <summary>
        /// Raised instead of throwing; callers that do not subscribe get no signal of failure other
        /// than a null return from Authorize or GetData.
        /// </summary>
        public event ErrorEventHandler Error;

        /// <summary>
        /// Base address for the authorize and redirect endpoints.
        /// </summary>
        private string m_sServiceURL;
        /// <summary>
        /// Base address for the data endpoint used by GetData, kept apart from the service address
        /// so the two can point at different hosts.
        /// </summary>
        private string m_sServerURL;
        /// <summary>
        /// Copied into a request's ApplicationID only when that field is null or empty, so a value
        /// set on the request always wins.
        /// </summary>
        private string m_sApplicationID;
        /// <summary>
        /// Copied into a request's AccessKey only when that field is null or empty; GetData,
        /// Authorize and Redirect all apply this fallback.
        /// </summary>
        private string m_sAccessKey;

        /// <summary>
        /// Used by Authorize when it is called without a request; because the same object is passed
        /// on, the key fallbacks are written into this stored object.
        /// </summary>
        private ServerAuthorizationRequest m_oAuthorizationRequest;
        /// <summary>
        /// Replaced by each reply that Authorize parses successfully; left unchanged when a call
        /// fails.
        /// </summary>
        private ServerAuthorizationResponse m_oAuthorizationResponse;

        /// <summary>
        /// Used by GetData when it is called without a request, and receives the AccessKey fallback
        /// in place.
        /// </summary>
        private ServerDataRequest m_oDataRequest;
        /// <summary>
        /// Replaced by each reply that GetData parses successfully.
        /// </summary>
        private ServerDataResponse m_oDataResponse;

        /// <summary>
        /// Used by the parameterless form of the instance Redirect; the overload taking a
        /// ServerRedirectionType always builds a fresh request and bypasses it.
        /// </summary>
        private ServerRedirectionRequest m_oRedirectionRequest;

        #region Constants

        /// <summary>
        /// Kind of call carried inside authorization and redirection requests. It has no zero
        /// member, so both request constructors set it explicitly. Newtonsoft writes enums as their
        /// numbers unless told otherwise, so these explicit values are what goes into the token.
        /// </summary>
        public enum ServerRequestType
        {
            Authorization = 1,
            Registration = 2,
            Redirection = 3
        }

        /// <summary>
        /// Selects what GetData asks for; None (0) is the default a new ServerDataRequest carries.
        /// </summary>
        public enum ServerDataType
        {
            None = 0,
            Profile = 1,
            Search = 2,
            Market = 3,
            Index = 4,
            Report = 5,
        }

        /// <summary>
        /// Target chosen by a redirection request; None is the constructor default, used for
        /// example by the static Redirect(string) overload, which sets URL instead.
        /// </summary>
        public enum ServerRedirectionType
        {
            None = 0,
            Home = 1,
            ProductInfo = 2,
            Order = 3,
            Upgrade = 4,
            Download = 5,
            Update = 6,
            Help = 7,
            Support = 8,
            Feedback = 9,
            Manage = 10
        }

        /// <summary>
        /// Asset class filter for a data request; serialized as its number, so reordering members
        /// would change what the service receives.
        /// </summary>
        public enum ServerDataInvestmentType
        {
            None = 0,
            Stock = 1,
            ETF = 2,
            MutualFund = 3,
            Bond = 4,
            Currency = 5,
            Future = 6,
            Option = 7,
            Index = 8,
        }

        /// <summary>
        /// Holding horizon filter for a data request; None (0) leaves it at the constructor
        /// default.
        /// </summary>
        public enum ServerDataPickType
        {
            None = 0,
            LongTerm = 1,
            ShortTerm = 2,
            DayTrade = 3
        }

        /// <summary>
        /// Risk filter whose numbers rise with risk, from VeryLow (1) to VeryHigh (5).
        /// </summary>
        public enum ServerDataRiskType
        {
            None = 0,
            VeryLow = 1,
            Low = 2,
            Moderate = 3,
            High = 4,
            VeryHigh = 5
        }

        /// <summary>
        /// Position direction filter for a data request.
        /// </summary>
        public enum ServerDataTradeType
        {
            None = 0,
            Long = 1,
            Short = 2,
        }

        /// <summary>
        /// Strength scale where a lower number means stronger, from VeryStrong (1) to VeryWeak (7);
        /// the request uses it for both Strength and Industry.
        /// </summary>
        public enum ServerDataStrengthType
        {
            None = 0,
            VeryStrong = 1,
            Strong = 2,
            AboveAverage = 3,
            Average = 4,
            BelowAverage = 5,
            Weak = 6,
            VeryWeak = 7,
        }

        /// <summary>
        /// Growth scale running the same way as strength: VeryHigh is 1 and VeryLow is 7.
        /// </summary>
        public enum ServerDataGrowthType
        {
            None = 0,
            VeryHigh = 1,
            High = 2,
            AboveAverage = 3,
            Average = 4,
            BelowAverage = 5,
            Low = 6,
            VeryLow = 7,
        }

        /// <summary>
        /// Valuation scale from VeryUndervalued (1) through Neutral (3) to VeryOvervalued (5).
        /// </summary>
        public enum ServerDataValueType
        {
            None = 0,
            VeryUndervalued = 1,
            Undervalued = 2,
            Neutral = 3,
            Overvalued = 4,
            VeryOvervalued = 5,
        }

        /// <summary>
        /// Momentum scale from VeryOversold (1) through Neutral (3) to VeryOverbought (5).
        /// </summary>
        public enum ServerDataTrendType
        {
            None = 0,
            VeryOversold = 1,
            Oversold = 2,
            Neutral = 3,
            Overbought = 4,
            VeryOverbought = 5,
        }

        /// <summary>
        /// Company size filter ordered from Micro (1) to Large (4).
        /// </summary>
        public enum ServerDataCapitalizationType
        {
            None = 0,
            Micro = 1,
            Small = 2,
            Mid = 3,
            Large = 4
        }

        #endregion

        #region Properties

        /// <summary>
        /// Plain accessor over the service base address; changing it affects later Authorize and
        /// Redirect calls only.
        /// </summary>
        public string ServiceURL
        {
            get { return m_sServiceURL; }
            set { m_sServiceURL = value; }
        }

        /// <summary>
        /// Plain accessor over the data base address used by GetData.
        /// </summary>
        public string ServerURL
        {
            get { return m_sServerURL; }
            set { m_sServerURL = value; }
        }

        /// <summary>
        /// Fallback application identifier; starts empty, so requests carry an empty value until
        /// either this or the request field is set.
        /// </summary>
        public string ApplicationID
        {
            get { return m_sApplicationID; }
            set { m_sApplicationID = value; }
        }

        /// <summary>
        /// Fallback access key; starts empty like ApplicationID.
        /// </summary>
        public string AccessKey
        {
            get { return m_sAccessKey; }
            set { m_sAccessKey = value; }
        }

        /// <summary>
        /// Setting this supplies the request Authorize uses when called with no argument; leaving
        /// it null makes Authorize send a freshly built request instead.
        /// </summary>
        public ServerAuthorizationRequest AuthorizationRequest
        {
            get { return m_oAuthorizationRequest; }
            set { m_oAuthorizationRequest = value; }
        }

        /// <summary>
        /// Holds the last successful authorization reply; null until Authorize parses one.
        /// </summary>
        public ServerAuthorizationResponse AuthorizationResponse
        {
            get { return m_oAuthorizationResponse; }
            set { m_oAuthorizationResponse = value; }
        }

        /// <summary>
        /// Setting this supplies the request GetData uses when called with no argument.
        /// </summary>
        public ServerDataRequest DataRequest
        {
            get { return m_oDataRequest; }
            set { m_oDataRequest = value; }
        }

        /// <summary>
        /// Holds the last successful data reply; null until GetData parses one.
        /// </summary>
        public ServerDataResponse DataResponse
        {
            get { return m_oDataResponse; }
            set { m_oDataResponse = value; }
        }

        /// <summary>
        /// Setting this supplies the request used by Redirect() with no argument.
        /// </summary>
        public ServerRedirectionRequest RedirectionRequest
        {
            get { return m_oRedirectionRequest; }
            set { m_oRedirectionRequest = value; }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Reads both base addresses from the appSettings keys ServiceURL and ServerURL, falling
        /// back to a fixed default only when a key is missing; a key present with an empty value
        /// stays empty, because ?? only replaces null. Keys start empty and all stored requests and
        /// replies start null.
        /// </summary>
        public Server()
        {
            // initialize members
            this.m_sServiceURL = System.Configuration.ConfigurationManager.AppSettings["ServiceURL"] ?? "http://service.example";
            this.m_sServerURL = System.Configuration.ConfigurationManager.AppSettings["ServerURL"] ?? "http://server.example";
            this.m_sApplicationID = string.Empty;
            this.m_sAccessKey = string.Empty;

            this.m_oAuthorizationRequest = null;
            this.m_oAuthorizationResponse = null;

            this.m_oDataRequest = null;
            this.m_oDataResponse = null;

            this.m_oRedirectionRequest = null;
        }

        /// <summary>
        /// Payload for authorization and registration calls. Every public field is serialized into
        /// the token, so adding a field here changes what is sent.
        /// </summary>
        public class ServerAuthorizationRequest
        {
            public string ApplicationID;
            public string AccessKey;
            public ServerRequestType Type;
            public string Email;
            public string FirstName;
            public string LastName;
            public string Company;
            public string Position;
            public string Address1;
            public string Address2;
            public string City;
            public string State;
            public string State2;
            public string ZipCode;
            public string Country;
            public string Phone;
            /// <summary>
            /// Starts at DateTime.MinValue and is sent in the Microsoft JSON date form chosen in
            /// GetToken.
            /// </summary>
            public DateTime DOB;

            /// <summary>
            /// Starts every string empty rather than null and Type at Authorization, so a request
            /// built with no further setup still serializes every field.
            /// </summary>
            public ServerAuthorizationRequest()
            {
                // initialize members
                this.ApplicationID = string.Empty;
                this.AccessKey = string.Empty;
                this.Type = ServerRequestType.Authorization;
                this.Email = string.Empty;
                this.FirstName = string.Empty;
                this.LastName = string.Empty;
                this.Company = string.Empty;
                this.Position = string.Empty;
                this.Address1 = string.Empty;
                this.Address2 = string.Empty;
                this.City = string.Empty;
                this.State = string.Empty;
                this.State2 = string.Empty;
                this.ZipCode = string.Empty;
                this.Country = string.Empty;
                this.Phone = string.Empty;
                this.DOB = DateTime.MinValue;
            }
        }

        /// <summary>
        /// Shape of the decrypted authorization reply. Newtonsoft builds it through the
        /// parameterless constructor, so any field missing from the reply keeps its constructor
        /// default.
        /// </summary>
        public class ServerAuthorizationResponse
        {
            /// <summary>
            /// Filled only if the reply JSON contains a Request object; the code never sets it from
            /// the outgoing request.
            /// </summary>
            public ServerAuthorizationRequest Request;
            public bool IsValid;
            public string Message;
            public string AccessKey;
            public int AccessLevel;
            public string User;
            public string Version;
            public DateTime ReleaseDate;
            public string ReleaseInfo;
            public string ReleasePath;
            public DateTime ExpDate;

            /// <summary>
            /// Defaults are what a caller sees for fields the reply omits: IsValid false,
            /// AccessLevel 0, dates at DateTime.MinValue.
            /// </summary>
            public ServerAuthorizationResponse()
            {
                // initialize members
                this.Request = null;
                this.IsValid = false;
                this.Message = string.Empty;
                this.AccessKey = string.Empty;
                this.AccessLevel = 0;
                this.User = string.Empty;
                this.Version = string.Empty;
                this.ReleaseDate = DateTime.MinValue;
                this.ReleaseInfo = string.Empty;
                this.ReleasePath = string.Empty;
                this.ExpDate = DateTime.MinValue;
            }
        }

        /// <summary>
        /// Payload for GetData, carrying filters, ranges and optional extra Parameters. Every field
        /// goes into the token.
        /// </summary>
        public class ServerDataRequest
        {
            public string AccessKey;
            public ServerDataType Type;
            public ServerDataInvestmentType InvestmentType;
            public ServerDataPickType PickType;
            public ServerDataRiskType RiskType;
            public ServerDataTradeType TradeType;
            public ServerDataStrengthType Strength;
            public ServerDataGrowthType Growth;
            public ServerDataValueType Value;
            /// <summary>
            /// Typed with the strength scale, so Industry uses the same 1 (VeryStrong) to 7
            /// (VeryWeak) numbers as Strength.
            /// </summary>
            public ServerDataStrengthType Industry;
            public ServerDataTrendType Trend;
            public ServerDataCapitalizationType Capitalization;
            public double PriceMin;
            public double PriceMax;
            public int MarketID;
            public int ID;
            public string Symbol;
            public string Name;
            public DateTime StartDate;
            public DateTime EndDate;
            public double InvestmentValue;
            public string DataFields;
            public int MaxResults;
            public Dictionary<string, object> Parameters;

            /// <summary>
            /// Every enum starts at None and every string empty; Parameters starts null and is sent
            /// as a JSON null unless assigned.
            /// </summary>
            public ServerDataRequest()
            {
                // initialize members
                this.AccessKey = string.Empty;
                this.Type = ServerDataType.None;
                this.InvestmentType = ServerDataInvestmentType.None;
                this.PickType = ServerDataPickType.None;
                this.RiskType = ServerDataRiskType.None;
                this.TradeType = ServerDataTradeType.None;
                this.Strength = ServerDataStrengthType.None;
                this.Growth = ServerDataGrowthType.None;
                this.Value = ServerDataValueType.None;
                this.Industry = ServerDataStrengthType.None;
                this.Trend = ServerDataTrendType.None;
                this.Capitalization = ServerDataCapitalizationType.None;
                // The numeric fields start at the minimum of their types rather than at zero and
                // are sent as those values unless a caller sets them; for example MaxResults goes
                // out as -2147483648.
                this.PriceMin = double.MinValue;
                this.PriceMax = double.MinValue;
                this.MarketID = int.MinValue;
                this.ID = int.MinValue;
                this.Symbol = string.Empty;
                this.Name = string.Empty;
                this.StartDate = DateTime.MinValue;
                this.EndDate = DateTime.MinValue;
                this.InvestmentValue = double.MinValue;
                this.DataFields = string.Empty;
                this.MaxResults = int.MinValue;
                this.Parameters = null;
            }
        }

        /// <summary>
        /// Shape of the decrypted data reply; as with the authorization reply, fields absent from
        /// the JSON keep the defaults below.
        /// </summary>
        public class ServerDataResponse
        {
            public ServerDataRequest Request;
            public bool IsValid;
            public string Message;
            public MarketRisk MarketRisk;
            public List<DataGroup> Data;
            public List<Dictionary<string, object>> ReportData;

            public ServerDataResponse()
            {
                // initialize members
                this.Request = null;
                this.IsValid = false;
                this.Message = string.Empty;
                // Uses default(MarketRisk), the default value of whatever type MarketRisk is.
                this.MarketRisk = default(MarketRisk);
                this.Data = null;
                this.ReportData = null;
            }
        }

        /// <summary>
        /// Payload for a redirect; besides the chosen target it can carry an explicit URL.
        /// </summary>
        public class ServerRedirectionRequest
        {
            public string ApplicationID;
            public string AccessKey;
            public ServerRequestType Type;
            public ServerRedirectionType RedirectionType;
            public string URL;

            /// <summary>
            /// Type starts as Redirection, and Redirect sets it to that again before sending, so a
            /// caller cannot send another request type through this path.
            /// </summary>
            public ServerRedirectionRequest()
            {

                // initialize members
                this.ApplicationID = string.Empty;
                this.AccessKey = string.Empty;
                this.Type = ServerRequestType.Redirection;
                this.RedirectionType = ServerRedirectionType.None;
                this.URL = string.Empty;
            }
        }

        /// <summary>
        /// Sends an authorization request and returns the parsed reply, or null if none was parsed.
        /// The request comes from the argument, else the stored AuthorizationRequest, else a new
        /// default one. Blank keys are filled from the instance, the request is tokenized, fetched
        /// from the authorize endpoint, then decrypted and deserialized.
        /// </summary>
        public ServerAuthorizationResponse Authorize(ServerAuthorizationRequest oRequest = null)
        {
            // Stays null on every failure path; it becomes non-null only once deserialization
            // succeeds, which is why a throwing Complete handler still leaves a non-null return.
            ServerAuthorizationResponse oResponse = null;
            HTMLHandler oHTML;
            string sHTML;

            try
            {
                // Checks the argument with the Visual Basic IsNothing helper, which here is a null
                // test.
                if (Information.IsNothing(oRequest))
                {
                    // create new request
                    if (!Information.IsNothing(this.m_oAuthorizationRequest))
                        oRequest = (ServerAuthorizationRequest)this.m_oAuthorizationRequest;
                    else
                        oRequest = new ServerAuthorizationRequest();                    
                }
                if (!Information.IsNothing(oRequest))
                {
                    // Fallbacks are written into the request object itself, so a caller's request,
                    // or the stored one, keeps the instance keys after the call.
                    if (string.IsNullOrEmpty(oRequest.ApplicationID))
                        oRequest.ApplicationID = m_sApplicationID;
                    if (string.IsNullOrEmpty(oRequest.AccessKey))
                        oRequest.AccessKey = m_sAccessKey;

                    // request HTML
                    oHTML = new HTMLHandler();
                    // The token is encrypted JSON, URL-encoded so it can sit after "?" as the
                    // whole query string.
                    oHTML.URL = m_sServiceURL + "/authorize/?" + HTMLHandler.UrlEncode(GetToken(oRequest));
                    // An empty or null body is treated as a failed call and raises "Invalid
                    // Response".
                    sHTML = oHTML.GetHTML(3, null);
                    if (!string.IsNullOrEmpty(sHTML))
                    {
                        // deserialize response
                        sHTML = Decrypt(sHTML);
                        // The body is decrypted first; if decryption throws, Decrypt returns an
                        // empty string, and a non-object result here leads to the "Invalid
                        // Response" branch or to the catch.
                        oResponse = JsonConvert.DeserializeObject<ServerAuthorizationResponse>(sHTML);
                        // Only a non-null reply is saved and announced, so AuthorizationResponse
                        // always holds the last good reply.
                        if (!Information.IsNothing(oResponse))
                        {
                            // save response
                            m_oAuthorizationResponse = oResponse;

                            // execute complete
                            if (!Information.IsNothing(this.Complete))
                                this.Complete();
                        }
                        else
                        {
                            // execute error
                            if (!Information.IsNothing(this.Error))
                                this.Error("Invalid Response");
                        }
                    }
                    else
                    {
                        // execute error
                        if (!Information.IsNothing(this.Error))
                            this.Error("Invalid Response");

                    }
                }
                else
                {
                    // execute error
                    if (!Information.IsNothing(this.Error))
                        this.Error("Invalid Request");
                }
            }
            catch (Exception ex)
            {
                // execute error
                if (!Information.IsNothing(this.Error))
                    this.Error("Unknown Error");
            }
            // On any exception oResponse keeps its value at the moment of failure, normally null.
            return oResponse;
        }

        /// <summary>
        /// Opens the service's redirect endpoint, with the request encoded as its token, through
        /// FileLinker with a normal window, and returns nothing. The request comes from the
        /// argument, else the stored RedirectionRequest, else a new default one, and blank keys are
        /// filled from the instance as in Authorize. No reply is read, so Complete is never raised
        /// here; Error is raised only if building or launching the address throws.
        /// </summary>
        public void Redirect(ServerRedirectionRequest oRequest = null)
        {
            try
            {

                if (Information.IsNothing(oRequest))
                {
                    // create new request
                    if (!Information.IsNothing(this.m_oRedirectionRequest))
                        oRequest = (ServerRedirectionRequest)this.m_oRedirectionRequest;
                    else
                        oRequest = new ServerRedirectionRequest();
                }
                if (!Information.IsNothing(oRequest))
                {
                    // prepare request
                    oRequest.Type = ServerRequestType.Redirection;
                    // Fallback applies only to a null or empty value, matching Authorize.
                    if (string.IsNullOrEmpty(oRequest.ApplicationID))
                        oRequest.ApplicationID = m_sApplicationID;
                    if (string.IsNullOrEmpty(oRequest.AccessKey))
                        oRequest.AccessKey = m_sAccessKey;

                    // open service redirection request in default browser
                    System32.FileLinker.Load(m_sServiceURL + "/redirect/?" + HTMLHandler.UrlEncode(GetToken(oRequest)), "", ProcessWindowStyle.Normal);

                }
                else
                {
                    // execute error
                    if (!Information.IsNothing(this.Error))
                        this.Error("Invalid Request");
                }
            }
            catch (Exception ex)
            {
                // execute error
                if (!Information.IsNothing(this.Error))
                    this.Error("Unknown Error");
            }
        }

        /// <summary>
        /// Builds a fresh request with only the redirection target set; the stored
        /// RedirectionRequest is ignored and keys come from this instance.
        /// </summary>
        public void Redirect(ServerRedirectionType oType)
        {
            ServerRedirectionRequest oRequest = new ServerRedirectionRequest();
            oRequest.RedirectionType = oType;
            Redirect(oRequest);
        }


        /// <summary>
        /// One-off redirect to an explicit URL. A new Server is built from configuration with empty
        /// keys, so the request is sent with empty ApplicationID and AccessKey and RedirectionType
        /// None. Errors go to a Server nobody subscribes to, so they are not seen.
        /// </summary>
        public static void Redirect(string sURL)
        {
            Server oServer;
            ServerRedirectionRequest oRequest;

            // create server
            oServer = new Server();

            // create request
            oRequest = new ServerRedirectionRequest();
            // URL travels inside the encrypted token rather than being opened directly.
            oRequest.URL = sURL;

            // redirect and return
            oServer.Redirect(oRequest);
        }

        /// <summary>
        /// One-off redirect with explicit keys. Because the throwaway Server has empty keys,
        /// passing null or empty keys here still results in empty keys being sent.
        /// </summary>
        public static void Redirect(ServerRedirectionType oType, string sApplicationID, string sAccessKey)
        {
            Server oServer;
            ServerRedirectionRequest oRequest;

            // create server
            oServer = new Server();

            // create request
            oRequest = new ServerRedirectionRequest();
            oRequest.ApplicationID = sApplicationID;
            oRequest.AccessKey = sAccessKey;
            oRequest.RedirectionType = oType;

            // redirect and return
            oServer.Redirect(oRequest);
        }

        /// <summary>
        /// Same flow as Authorize, but aimed at the data endpoint under ServerURL rather than
        /// ServiceURL. Only AccessKey is filled from the instance, since a data request has no
        /// ApplicationID. A parsed reply is saved to DataResponse before Complete is raised.
        /// </summary>
        public ServerDataResponse GetData(ServerDataRequest oRequest = null)
        {
            ServerDataResponse oResponse = null;
            HTMLHandler oHTML;
            string sHTML;

            try
            {
                if (Information.IsNothing(oRequest))
                {
                    // create new request
                    if (!Information.IsNothing(this.m_oDataRequest))
                        oRequest = (ServerDataRequest)this.m_oDataRequest;
                    else
                        oRequest = new ServerDataRequest();
                }
                if (!Information.IsNothing(oRequest))
                {
                    // Writes the instance key into the request object, so a stored DataRequest
                    // keeps it for later calls.
                    if (string.IsNullOrEmpty(oRequest.AccessKey))
                        oRequest.AccessKey = m_sAccessKey;

                    // request HTML
                    oHTML = new HTMLHandler();
                    // Uses the server base address, so a different host can serve data than
                    // authorization and redirects.
                    oHTML.URL = m_sServerURL + "/data/?" + HTMLHandler.UrlEncode(GetToken(oRequest));
                    sHTML = oHTML.GetHTML(3, null);
                    if (!string.IsNullOrEmpty(sHTML))
                    {
                        // deserialize response
                        sHTML = Decrypt(sHTML);
                        // Shares the decrypt-then-deserialize path with Authorize, including its
                        // handling of empty decrypt results.
                        oResponse = JsonConvert.DeserializeObject<ServerDataResponse>(sHTML);
                        // A null result raises "Invalid Response" and leaves DataResponse as it
                        // was.
                        if (!Information.IsNothing(oResponse))
                        {
                            // save response
                            m_oDataResponse = oResponse;

                            // execute complete
                            if (!Information.IsNothing(this.Complete))
                                this.Complete();
                        }
                        else
                        {
                            // execute error
                            if (!Information.IsNothing(this.Error))
                                this.Error("Invalid Response");
                        }
                    }
                    else
                    {
                        // execute error
                        if (!Information.IsNothing(this.Error))
                            this.Error("Invalid Response");
                        
                    }
                }
                else
                {
                    // execute error
                    if (!Information.IsNothing(this.Error))
                        this.Error("Invalid Request");
                }
            }
            catch (Exception ex)
            {
                // execute error
                if (!Information.IsNothing(this.Error))
                    this.Error("Unknown Error");
            }
            // Null unless a reply was parsed; see the note on Authorize about a throwing Complete
            // handler.
            return oResponse;
        }

        /// <summary>
        /// Turns any request object into the encrypted string used as a query token. The object is
        /// serialized with all its public fields, then encrypted; the caller URL-encodes the
        /// result. Any exception yields an empty token, and the request is still sent with an empty
        /// query.
        /// </summary>
        private string GetToken(object oObject)
        {
            string sToken;

            try
            {
                // serialize object
                JsonSerializerSettings dateTimeConverter = new JsonSerializerSettings();
                // Microsoft date format writes DateTime values as "\/Date(ticks)\/" instead of ISO
                // 8601, so the service must read that form.
                dateTimeConverter.DateFormatHandling = DateFormatHandling.MicrosoftDateFormat;
                // No enum converter is set, so enums are written as their numbers.
                string sJson = JsonConvert.SerializeObject(oObject, dateTimeConverter);

                // encrypt data
                sJson = Encrypt(sJson);

                // An Encrypt failure has already turned sJson into an empty string, so this can
                // also be empty without an exception reaching the catch.
                sToken = sJson;
            }
            catch (Exception ex)
            {
                // default return
                sToken = string.Empty;
            }

            return sToken;
        }

        /// <summary>
        /// Wraps Encryptor.Encrypt with a new Encryptor per call, turning any exception into an
        /// empty string, so callers cannot tell a failure from an empty input.
        /// </summary>
        private string Encrypt(string sData)
        {
            string sResult;

            try
            {
                Encryptor oEncryptor = new Encryptor();
                sResult = oEncryptor.Encrypt(sData);
            }
            catch (Exception ex)
            {
                // default return
                sResult = string.Empty;
            }
            // Callers treat the result as the token with no check for emptiness.
            return sResult;
        }

        /// <summary>
        /// Mirror of Encrypt for reply bodies: a new Encryptor per call, and any exception becomes
        /// an empty string that is then handed to the JSON deserializer.
        /// </summary>
        private string Decrypt(string sData)
        {
            string sResult;

            try
            {
                Encryptor oEncryptor = new Encryptor();
                sResult = oEncryptor.Decrypt(sData);
            }
            catch (Exception ex)
            {
                // default return
                sResult = string.Empty;
            }
            // Returns the decrypted text, or an empty string when decryption failed.
            return sResult;
        }

        #endregion
    }
}
