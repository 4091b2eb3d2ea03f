// Stand-in for the maker's broadcast-line parser (TorneRel.Libraries.BroadcastMsg.Message): the NH (news
// headline) line that 014 prjNews reads. Its fields are separated by "#" (the category and service fields
// hold ";"), the same columns as a headline row of the "#003COMMA" reply:
// NH,symbols#headline#dd/MM/yy HH:mm#id#source id#cat;cat;cat;cat;cat#industry#file#x#x#code 1-4#pop-up Y/N#screen#suppressed#x#x#text
// Broker (BCS) news uses the same line: the title encoded, field 4 "30" + customer id, field 5 the service.
namespace TorneRel.Libraries.BroadcastMsg
{
    public partial class Message
    {
        /// <summary>NH: a news headline.</summary>
        public enum NEWS_NH
        {
            INSTRUMENT_IDENTIFIERS = 0,
            HEADLINE = 1, NH_TITLE = 1,
            POST_TIME = 2, NH_NEWS_TIME = 2,
            SEQUENCE_ID = 3, NH_NEWS_YEAR_MONTH = 3,
            PROVIDER_ID = 4, NH_LANGUAGE = 4,
            CATEGORY_ID = 5, NH_SERVICE = 5,
            INDUSTRY_NAME = 6,
            PROVIDER_NAME = 7, NH_NEWS_FILE = 7,
            /// <summary>1-3 sentiment, 4 multimedia.</summary>
            CONTENT = 10,
            NH_HIGH_PRIORITY_POP_UP = 11
        }
    }
}
