/*
 * Sends usage events to an analytics tracker held in static state. Initialize must run first: it
 * reads the account from app settings and the domain, double-track flag and beacon URL from
 * StatSettings, then builds the shared Tracker and applies proxy and app details to it. SignIn
 * then fills custom variable slots 1 to 3 with a company key, a user value and a fresh session id.
 * For an empty licence or in anonymous mode it puts fixed markers in those slots instead. Log adds
 * a UTC timestamp in slot 4 and sends the event either on the calling thread or on the thread
 * pool.
 */
using System;
using System.Threading.Tasks;
using GoogleAnalyticsTracker;
using ElreViaSelection;
using ElteNex;
using ElteNex.Settings;
using QUAVOVEXSpecificationUtil;

namespace QuadaTix
{
    public abstract class StatLogger
    {
        static readonly QUAVOVEXConfigurationManager ConfigurationManager = new QUAVOVEXConfigurationManager();

        /// <summary>
        /// Three-valued choice for SignIn: Null (the default, value 0) defers to
        /// StatSettings.AnonymousStats, True forces anonymous mode and False turns it off.
        /// </summary>
        public enum Tristate : byte
        {
            Null,
            @True,
            @False
        }


        /// <summary>
        /// Shared tracker created by Initialize; SignIn and enabled Log calls dereference it, so
        /// they need Initialize to have run first.
        /// </summary>
        private static Tracker _tracker;
        private static string _productName;
        private static string _productVersion;
        private static bool _isAnonymous;
        private static string _licenceKey;

	    public static string TrackingAccount { get; set; }
        public static string TrackingDomain { get; set; }
        public static bool DoubleTrack { get; set; }
        public static string QUAVOVEXBeaconUrl { get; set; }

        public static bool IsStatLoggingEnabled { get; set; } 

        public static void Initialize(string strAppProductName, string strAppProductVersion, bool pbStatsEnabled = true)
        {
            _licenceKey = "dummy";
            IsStatLoggingEnabled = pbStatsEnabled;

            TrackingAccount = ConfigurationManager.GetAppSettingValue("TrackingAccount");
            TrackingDomain = StatSettings.TrackingDomain;
            DoubleTrack = StatSettings.DoubleTrack;
            QUAVOVEXBeaconUrl = StatSettings.QUAVOVEXBeacon;

            _productName = strAppProductName;
            _productVersion = strAppProductVersion;

            // The constructor already receives account, domain, name and version; InitTracker sets
            // them again and adds the proxy.
            _tracker = new Tracker(TrackingAccount, TrackingDomain, _productName, _productVersion)
            {
                DoubleTrack = DoubleTrack,
                QUAVOVEXBeaconUrl = QUAVOVEXBeaconUrl
            };



            InitTracker(ref _tracker);
        }

        /// <summary>
        /// The anonymity choice is resolved before the licence branch, so anonymous mode overwrites
        /// whatever that branch stores.
        /// </summary>
        public static void SignIn(string strLicenseID, string strUserEmail,string strUserID, Tristate state = Tristate.Null)
        {
            // override anonymous state
            SetIsAnonymous(state);


            // A null or empty licence marks a read-only session, so the stored key and the email
            // both become the literal readonly.
            if (string.IsNullOrEmpty(strLicenseID))
            {
                strLicenseID = "readonly";
                _licenceKey = strLicenseID;
                strUserEmail = "readonly";
            }
            else
            {
                _licenceKey = ObfuscatorOld.Obfuscate(strLicenseID);
                strUserEmail = ObfuscatorOld.Obfuscate(strUserEmail);
            }

            if(_isAnonymous)
            {
                _tracker.Hostname = "anon";

                _licenceKey = "anon";
                strUserEmail = "anon";
            }

        
            _tracker.SetCustomVariable(1, "CompanyID", _licenceKey);
            _tracker.SetCustomVariable(2, "UserID", strUserEmail);
            // A new GUID on each call, so every SignIn starts a separate session value, even for
            // the same user.
            _tracker.SetCustomVariable(3, "SessionID", Guid.NewGuid().ToString());

        }

        private static void SetIsAnonymous(Tristate state)
        {

            if (state == Tristate.Null)
            {
                _isAnonymous = StatSettings.AnonymousStats;
            }
            else
            {
                _isAnonymous = state == Tristate.True;
            }
        }

        /// <summary>
        /// Stores the value as given in _licenceKey, which the next SignIn replaces.
        /// </summary>
        public static string LicenceKey
        {
            set
            {
                string x = ObfuscatorOld.Obfuscate(_licenceKey = value);
            }
            
        }

        public static void Log(string vCategory, string vAction, string vLabel, bool bImmediate=false)
        {
            if (IsStatLoggingEnabled)
            {
                // Slot 4 is refreshed with UTC time on every logged event, in year-month-day T
                // hour:minute:second Z form.
                _tracker.SetCustomVariable(4, "timestamp",
                    System.DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ"));
                // The event value is the local-time minute (0 to 59) at logging time, not a number
                // the caller supplies.
                int minute = System.DateTime.Now.Minute;

                // Immediate sends block the caller until the tracker returns; otherwise the send
                // is handed to the thread pool.
                if (bImmediate)
                {
                    TrackEventImmediate(vCategory, vAction, vLabel, minute);

                }
                else
                {
                    TrackEvent(vCategory, vAction, vLabel, minute);
                }
            }
        }


        private static void TrackEvent(string vCategory, string vAction, string vLabel, int vValue)
        {
            // The task is not awaited, so the caller never sees failures and events may complete
            // out of order.
            Task.Run(() => _tracker.TrackEvent(vCategory, vAction, vLabel, vValue));
        }

        private static void TrackEventImmediate(string vCategory, string vAction, string vLabel, int vValue)
        {
            _tracker.TrackEvent(vCategory, vAction, vLabel, vValue);
        }



        private static void InitTracker(ref Tracker tracker)
        {
            
            {
                // The proxy comes from stored settings while the selection flag asks for default
                // proxy settings; both are applied after construction.
                tracker.mProxy = ProxySettings.GetProxyServerFromSettings();
                tracker.SelectedProxy = ElreVia.PROXY_SELECTION.USE_DEFAULT_PROXY_SETTINGS;
                tracker.AppName = _productName;
                tracker.AppVersion = _productVersion;
                tracker.TrackingAccount = TrackingAccount;
                tracker.TrackingDomain = TrackingDomain;
                tracker.DoubleTrack = DoubleTrack;
                tracker.QUAVOVEXBeaconUrl = QUAVOVEXBeaconUrl;
            }
        }
    }
}
