// Stand-in for the Google GData spreadsheet client (Google.GData.Client, Google.GData.Spreadsheets), holding only the
// members the program calls. There is no spreadsheet server here: a query fails with a WebException, which the
// program's callers catch and report. Not the vendor's code.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Net;

namespace Google { }

namespace Google.GData { }

namespace Google.GData.Client
{
    public class AtomTextConstruct
    {
        public string Text { get; set; }
    }

    public class AtomUri
    {
        public AtomUri(string content) { Content = content; }
        public string Content { get; private set; }
    }

    public class AtomLink
    {
        public const string ATOM_TYPE = "application/atom+xml";
        public string Rel { get; set; }
        public string Type { get; set; }
        public AtomUri HRef { get; set; }
    }

    public class AtomLinkCollection : Collection<AtomLink>
    {
        /// <summary>The first link of the given relation and type, or null.</summary>
        public AtomLink FindService(string rel, string type)
        {
            foreach (AtomLink link in this)
                if (link.Rel == rel && (type == null || link.Type == type)) return link;
            return null;
        }
    }

    public class AtomEntry
    {
        public AtomEntry()
        {
            Title = new AtomTextConstruct();
            Links = new AtomLinkCollection();
        }
        public AtomTextConstruct Title { get; private set; }
        public AtomLinkCollection Links { get; private set; }
    }

    public class AtomEntryCollection : Collection<AtomEntry> { }

    public class AtomFeed
    {
        public AtomFeed() { Entries = new AtomEntryCollection(); }
        public AtomEntryCollection Entries { get; private set; }
    }

    public class FeedQuery
    {
        public FeedQuery(string uri) { Uri = uri; }
        public string Uri { get; private set; }
    }
}

namespace Google.GData.Spreadsheets
{
    using Google.GData.Client;

    public static class GDataSpreadsheetsNameTable
    {
        public const string WorksheetRel = "http://schemas.google.com/spreadsheets/2006#worksheetsfeed";
        public const string ListRel = "http://schemas.google.com/spreadsheets/2006#listfeed";
    }

    public class SpreadsheetQuery : FeedQuery
    {
        public SpreadsheetQuery() : base("spreadsheets/private/full") { }
    }

    public class WorksheetQuery : FeedQuery
    {
        public WorksheetQuery(string uri) : base(uri) { }
    }

    public class ListQuery : FeedQuery
    {
        public ListQuery(string uri) : base(uri) { }
    }

    public class SpreadsheetFeed : AtomFeed { }

    public class WorksheetFeed : AtomFeed { }

    public class ListFeed : AtomFeed { }

    public class ListEntry : AtomEntry
    {
        public ListEntry() { Elements = new List<Custom>(); }

        public List<Custom> Elements { get; private set; }

        public class Custom
        {
            public string LocalName { get; set; }
            public string Value { get; set; }
        }
    }

    /// <summary>The spreadsheet client. No server can be reached here, so every query fails.</summary>
    public class SpreadsheetsService
    {
        private string _user;

        public SpreadsheetsService(string applicationName) { ApplicationName = applicationName; }

        public string ApplicationName { get; private set; }

        /// <summary>
        /// The password is ignored and nothing is sent. The real client uses both values to sign in
        /// on its later requests.
        /// </summary>
        public void setUserCredentials(string user, string password) { _user = user; }

        public SpreadsheetFeed Query(SpreadsheetQuery query) { throw Unreachable(query); }

        public WorksheetFeed Query(WorksheetQuery query) { throw Unreachable(query); }

        public ListFeed Query(ListQuery query) { throw Unreachable(query); }

        private WebException Unreachable(FeedQuery query)
        {
            return new WebException("The spreadsheet service cannot be reached (" + query.Uri + ")", WebExceptionStatus.NameResolutionFailure);
        }
    }
}
