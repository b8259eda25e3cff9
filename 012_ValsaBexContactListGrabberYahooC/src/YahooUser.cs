/*
 * Holds one contact's details as a flat set of string values, each kept in a private field and
 * exposed through a read-write property with no checks or conversion. A property returns exactly
 * what was last assigned to it, or null if it was never set, because the fields start at their
 * default and the constructor assigns nothing. Code that fills an instance sets the properties it
 * has data for and leaves the rest alone, so readers must treat any value as possibly null. No
 * member reads another, so properties can be set in any order.
 */
namespace ValsaBex.ContactListGrabber.YahooContactListGrabber
{
	/// <summary>
	/// There is no Equals override, so two instances holding the same values still compare unequal
	/// under default reference equality.
	/// </summary>
	public class YahooUser
	{
		#region Member Variables

		/// <summary>
		/// Every backing field is a string, so dates, phone numbers and ids are kept as raw text
		/// and any parsing is left to callers.
		/// </summary>
		private string m_first;
		private string m_middle;
		private string m_last;
		private string m_nickname;
		private string m_email;
		private string m_category;
		/// <summary>
		/// Backs DistributionLists as one string; whatever text is assigned is kept whole, with no
		/// splitting into separate lists.
		/// </summary>
		private string m_dists;
		/// <summary>
		/// Backs MessengerId, which is separate from the numbered MessengerId1 to MessengerId9
		/// fields below; setting one never changes the others.
		/// </summary>
		private string m_msgrID;
		private string m_home;
		private string m_work;
		private string m_pager;
		private string m_fax;
		private string m_mobile;
		private string m_other;
		private string m_yahoophone;
		private string m_primary;
		private string m_alt1;
		private string m_alt2;
		private string m_pweb;
		private string m_bweb;
		private string m_title;
		private string m_company;
		private string m_workaddress;
		private string m_workcity;
		private string m_workstate;
		private string m_workzip;
		private string m_workcountry;
		private string m_homeaddress;
		private string m_homecity;
		private string m_homestate;
		private string m_homezip;
		private string m_homecountry;
		private string m_birthday;
		private string m_anniv;
		private string m_stringcustom1;
		private string m_stringcustom2;
		private string m_stringcustom3;
		private string m_stringcustom4;
		private string m_comments;
		private string m_mid1;
		private string m_mid2;
		private string m_mid3;
		private string m_mid4;
		private string m_mid5;
		private string m_mid6;
		private string m_mid7;
		private string m_mid8;
		private string m_mid9;
		private string m_skype;
		private string m_irc;
		private string m_icq;
		private string m_google;
		private string m_msn;
		private string m_aim;
		private string m_qq;

		#endregion

		#region Constructors

		/// <summary>
		/// Assigns nothing, so a new instance reports null from every property until that property
		/// is set.
		/// </summary>
		public YahooUser()
		{
		}

		#endregion

		#region Public Properties

		public string First
		{
			get { return m_first; }
			set { m_first = value; }
		}

		public string Middle
		{
			get { return m_middle; }
			set { m_middle = value; }
		}

		public string Last
		{
			get { return m_last; }
			set { m_last = value; }
		}

		public string Nickname
		{
			get { return m_nickname; }
			set { m_nickname = value; }
		}

		/// <summary>
		/// Email, Primary, AlternateEmail1 and AlternateEmail2 are independent slots; nothing here
		/// copies one into another or checks the format.
		/// </summary>
		public string Email
		{
			get { return m_email; }
			set { m_email = value; }
		}

		public string Category
		{
			get { return m_category; }
			set { m_category = value; }
		}

		public string DistributionLists
		{
			get { return m_dists; }
			set { m_dists = value; }
		}

		public string MessengerId
		{
			get { return m_msgrID; }
			set { m_msgrID = value; }
		}

		/// <summary>
		/// Home, Work, Pager, Fax, Mobile, Other and YahooPhone are stored as given with no
		/// normalising, so "555 0100" and "5550100" stay different values.
		/// </summary>
		public string Home
		{
			get { return m_home; }
			set { m_home = value; }
		}

        public string Work
        {
            get { return m_work;}
            set { m_work = value; }
        }

		public string Pager
		{
			get { return m_pager; }
			set { m_pager = value; }
		}

		public string Fax
		{
			get { return m_fax; }
			set { m_fax = value; }
		}

		public string Mobile
		{
			get { return m_mobile; }
			set { m_mobile = value; }
		}

		public string Other
		{
			get { return m_other; }
			set { m_other = value; }
		}

		public string YahooPhone
		{
			get { return m_yahoophone; }
			set { m_yahoophone = value; }
		}

		public string Primary
		{
			get { return m_primary; }
			set { m_primary = value; }
		}

		public string AlternateEmail1
		{
			get { return m_alt1; }
			set { m_alt1 = value; }
		}

		public string AlternateEmail2
		{
			get { return m_alt2; }
			set { m_alt2 = value; }
		}

		/// <summary>
		/// PersonalWebsite and BusinessWebsite read and write m_pweb and m_bweb.
		/// </summary>
		public string PersonalWebsite
		{
			get { return m_pweb; }
			set { m_pweb = value; }
		}

		public string BusinessWebsite
		{
			get { return m_bweb; }
			set { m_bweb = value; }
		}

		public string Title
		{
			get { return m_title; }
			set { m_title = value; }
		}

		public string Company
		{
			get { return m_company; }
			set { m_company = value; }
		}

		/// <summary>
		/// The work address is kept in separate parts (address, city, state, zip, country); no
		/// combined form is built here, so a caller must join them itself.
		/// </summary>
		public string WorkAddress
		{
			get { return m_workaddress; }
			set { m_workaddress = value; }
		}

		public string WorkCity
		{
			get { return m_workcity; }
			set { m_workcity = value; }
		}

		public string WorkState
		{
			get { return m_workstate; }
			set { m_workstate = value; }
		}

		/// <summary>
		/// Being a string, the zip keeps leading zeros, so "02134" stays "02134" rather than
		/// becoming 2134.
		/// </summary>
		public string WorkZip
		{   
			get { return m_workzip; }
			set { m_workzip = value; }
		}

		public string WorkCountry
		{
			get { return m_workcountry; }
			set { m_workcountry = value; }
		}

		/// <summary>
		/// The home address parts mirror the work ones and are set independently of them.
		/// </summary>
		public string HomeAddress
		{
			get { return m_homeaddress; }
			set { m_homeaddress = value; }
		}
        public string HomeCity
        {
            get { return m_homecity;   }
            set { m_homecity = value; }
        }
		public string HomeState
		{
			get { return m_homestate; }
			set { m_homestate = value; }
		}

		public string HomeZip
		{
			get { return m_homezip; }
			set { m_homezip = value; }
		}

		public string HomeCountry
		{
			get { return m_homecountry; }
			set { m_homecountry = value; }
		}

		/// <summary>
		/// Birthday and Anniversary hold unparsed text; an invalid date is stored unchanged and
		/// raises no error here.
		/// </summary>
		public string Birthday
		{
			get { return m_birthday; }
			set { m_birthday = value; }
		}

		public string Anniversary
		{
			get { return m_anniv; }
			set { m_anniv = value; }
		}

		/// <summary>
		/// Custom1 to Custom4 read and write m_stringcustom1 to m_stringcustom4.
		/// </summary>
		public string Custom1
		{
			get { return m_stringcustom1; }
			set { m_stringcustom1 = value; }
		}

		public string Custom2
		{
			get { return m_stringcustom2; }
			set { m_stringcustom2 = value; }
		}

		public string Custom3
		{
			get { return m_stringcustom3; }
			set { m_stringcustom3 = value; }
		}

		public string Custom4
		{
			get { return m_stringcustom4; }
			set { m_stringcustom4 = value; }
		}

		/// <summary>
		/// Comments is free text with no length limit applied here.
		/// </summary>
		public string Comments
		{
			get { return m_comments; }
			set { m_comments = value; }
		}

		/// <summary>
		/// The nine numbered messenger ids are fixed slots; a null or empty slot does not move
		/// later values down.
		/// </summary>
		public string MessengerId1
		{
			get { return m_mid1; }
			set { m_mid1 = value; }
		}

		public string MessengerId2
		{
			get { return m_mid2; }
			set { m_mid2 = value; }
		}

		public string MessengerId3
		{
			get { return m_mid3; }
			set { m_mid3 = value; }
		}

		public string MessengerId4 
		{
			get { return m_mid4; }
			set { m_mid4 = value; }
		}

		public string MessengerId5
		{
			get { return m_mid5; }
			set { m_mid5 = value; }
		}

		public string MessengerId6
		{
			get { return m_mid6; }
			set { m_mid6 = value; }
		}

		public string MessengerId7
		{
			get { return m_mid7; }
			set { m_mid7 = value; }
		}
		public string MessengerId8
		{
			get { return m_mid8; }
			set { m_mid8 = value; }
		}
        public string MessengerId9
        {
            get { return m_mid9; }
            set { m_mid9 = value; }
        }
	    /// <summary>
	    /// Each per-service id from here down to QqId has its own field and is unrelated to the
	    /// numbered messenger ids above.
	    /// </summary>
	    public string SkypeId
	    {
            get { return m_skype; }
            set { m_skype = value; }
	    }
        public string IrcId
		{
            get { return m_irc; }
            set { m_irc = value; }
		}
		public string IcqId
		{
			get { return m_icq; }
			set { m_icq = value; }
		}          

		public string GoogleId
		{
			get { return m_google; }
			set { m_google = value; }
		}

		public string MsnId
		{
			get { return m_msn; }
			set { m_msn = value; }
		}

		public string AimId
		{
			get { return m_aim; }
			set { m_aim = value; }
		}

		public string QqId
		{
			get { return m_qq; }
			set { m_qq = value; }
		}				

		#endregion
	}
}
