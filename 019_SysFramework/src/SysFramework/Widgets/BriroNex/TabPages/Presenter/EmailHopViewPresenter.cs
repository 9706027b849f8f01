using System;
using System.Collections;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    class EmailHopViewPresenter : ViewPresenter
    {
        #region Member Variables
        private const string CLASS_NAME = "EmailHopViewPresenter";
        internal const string RECIVED_BY = "received: by";
        internal const string X_RECIVED_BY = "x-received: by";
        internal const string RECIVED_FROM = "received: from";
        internal const string X_RECIVED_FROM = "x-received: from";
        internal const string X_ORIGINATING_IP = "X-Originating-IP:";
        internal const string WITH_TAG = "with";
        string[]  EmailTags;
        #endregion

        #region Constructor
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public EmailHopViewPresenter()
        {
            // ContainsEmailTag uses this list to decide where a header's continuation lines end;
            // tags are lowercased when compared, so their case here does not matter.
            EmailTags = new string[] { RECIVED_BY, X_RECIVED_BY, RECIVED_FROM, "Received-SPF:", "Authentication-Results:", "delivered-to:", "return-path:", "from:", "to:", "Subject:", "date:", "cc:", "bcc:", "message-id:", "MIME-Version:", "Content-Type:", "Content-Length:", "X-Mailer:", "Thread-Index:", "Content-Language:", "Content-Transfer-Encoding:", "Delivered-To:", "Sent:", "Posted By:", "X-Apparently-To:", "X-YMailISG:", X_ORIGINATING_IP, "Content-Transfer-Encoding:", "DKIM-Signature:" };
        }
        #endregion

        #region Methods
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal void GetData(ArrayList p_IPList,string DestinationDomainName, out ArrayList emailHopDetails)
        {
            Int32 m_IpCount = 0;           
            String l_DestinationIP = String.Empty;
            String l_SourceIP =  String.Empty;
            String l_Time =  String.Empty;
            String l_IpTime = String.Empty;
            String l_ToIpTime = String.Empty;
            DateTime l_FromTimeDatevalue = DateTime.MinValue;
            DateTime l_ToTimeDatevalue = DateTime.MinValue;
            string[] IPDetails = null;
            EmailHopDetails eachHopDetails = null;
            // Stays null when the list is empty, or when an error is thrown before the list is
            // created; callers must handle a null result as well as an empty list.
            emailHopDetails = null;
            try
            {
                m_IpCount = p_IPList.Count;
                switch(m_IpCount)
                {
                    case 0:
                        break;
                    case 1:
                        //Add details to ArrayList 
                        emailHopDetails = new ArrayList();
                        l_IpTime = p_IPList[0].ToString();
                        // Entries have the form "address__time" as built in GetIP.
                        // RemoveEmptyEntries means an entry with no time gives one part, so Length
                        // is checked before index 1 is read.
                        IPDetails = l_IpTime.Split(new string[] { "__" }, StringSplitOptions.RemoveEmptyEntries);
                        l_SourceIP = IPDetails[0];

                        if (IPDetails.Length > 1)
                        {
                            l_Time = IPDetails[1];
                        }
                        // l_DestinationIP is still empty at this point, so a single entry always
                        // gets DestinationDomainName as its destination, with the entry's own
                        // address as the source.
                        if (string.IsNullOrEmpty(l_DestinationIP))
                        {
                            l_DestinationIP = DestinationDomainName;
                        }
                        eachHopDetails = new EmailHopDetails();
                        if (!String.IsNullOrEmpty(l_SourceIP))
                        {
                            eachHopDetails.SourceIP = l_SourceIP.ToUpper();
                        }
                        if (!String.IsNullOrEmpty(l_DestinationIP))
                        {
                            eachHopDetails.DestinationIP = l_DestinationIP.ToUpper();                            
                        }
                        if (!String.IsNullOrEmpty(l_Time))
                        {
                            eachHopDetails.Time = l_Time.ToUpper();
                        }                      
                        emailHopDetails.Add(eachHopDetails);
                        break;
                    default:
                        //Add details to ArrayList 
                        emailHopDetails = new ArrayList();
                        // Entries are walked newest to oldest: GetIP adds them in header order,
                        // and each Received line is prepended by the receiving relay, so the last
                        // entry is the first relay. Each hop pairs entry i as source with entry
                        // i-1 as destination and takes the time from i-1, so n entries give n-1
                        // hops. Example: three entries A, B, C give hops C to B and B to A.
                        for (int IP_Index = m_IpCount - 1; IP_Index > 0; IP_Index--)
                        {
                            // An entry that fails to parse is logged and skipped, so the list can
                            // have fewer than n-1 hops, and later hops still get added.
                            try
                            {
                                //Its reversed here                                
                                l_IpTime = p_IPList[IP_Index].ToString();
                                IPDetails = l_IpTime.Split(new string[] { "__" }, StringSplitOptions.RemoveEmptyEntries);
                                l_SourceIP = IPDetails[0];
                                l_IpTime = String.Empty;
                                IPDetails = null;
                                l_Time = String.Empty;
                                // IP_Index stops at 1, so IP_Index - 1 is never below zero; entry
                                // 0 is used only as a destination here.
                                l_ToIpTime = p_IPList[IP_Index - 1].ToString();
                                IPDetails = l_ToIpTime.Split(new string[] { "__" }, StringSplitOptions.RemoveEmptyEntries);
                                l_DestinationIP = IPDetails[0];
                                if (IPDetails.Length > 1)
                                {
                                    l_Time = IPDetails[1];
                                }
                                // A destination can only be empty when the entry starts with "__"
                                // (no address before the separator), because RemoveEmptyEntries
                                // drops the empty part; the domain from a "received: from" line is
                                // then used in its place.
                                if (string.IsNullOrEmpty(l_DestinationIP))
                                {
                                    l_DestinationIP = DestinationDomainName; 
                                }
                                eachHopDetails = new EmailHopDetails();
                                if (!String.IsNullOrEmpty(l_SourceIP))
                                {
                                    eachHopDetails.SourceIP = l_SourceIP.ToUpper();
                                }
                                if (!String.IsNullOrEmpty(l_DestinationIP))
                                {
                                    eachHopDetails.DestinationIP = l_DestinationIP.ToUpper();
                                }
                                if (!String.IsNullOrEmpty(l_Time))
                                {
                                    eachHopDetails.Time = l_Time.ToUpper();                                
                                }
                               
                                emailHopDetails.Add(eachHopDetails);
                            }
                            catch(Exception ex)
                            {
                                MainUserControl.LogError(CLASS_NAME, "GetData", ex);
                            }
                            
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetData", ex);
            }
            p_IPList = null;
            DestinationDomainName = null;
            l_DestinationIP = null;
            l_SourceIP = null;
            l_Time = null;
            l_IpTime = null;
            l_ToIpTime = null;
            IPDetails = null;
        }
       
        //Get IP Addresses
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private MatchCollection GetIPAddress(string p_EmailHeader)
        {
            MatchCollection matches = null;
            try
            {
                Regex myLRegex = new Regex(@"\b\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}\b");
                matches = myLRegex.Matches(p_EmailHeader);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetIPAddress", ex);
            }
            return matches;
        }
               
		//Get IP Addresses
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal ArrayList GetIP(string p_EMLHeader,out string DestinationDomainName)
        {
            ArrayList ipList = new ArrayList();
            DestinationDomainName = null;
            try
            {
                // Folded continuation lines (a newline followed by a tab) are kept together by
                // getLines, so each element holds at most one header line plus its tab-indented
                // parts.
                string[] emailHeaders = getLines(p_EMLHeader.Trim());
                    for (int emailHeaderIndex = 0; emailHeaderIndex < emailHeaders.Length; emailHeaderIndex++)
                    {
                        try
                        {
                            //Check The collection count and if IP present
                            //if yes Keep them in another arrayList wit the count
                            string l_EachHdrLine = emailHeaders[emailHeaderIndex].ToLower().Trim();
                            // Lines are lowercased first, so the tags are compared in lower case.
                            // "x-received: by" also contains "received: by", so the first check is
                            // enough to match both.
                            if (l_EachHdrLine.Contains(RECIVED_BY.ToLower()) || l_EachHdrLine.Contains(X_RECIVED_BY.ToLower()))
                            {
                                MatchCollection matches = GetIPAddress(l_EachHdrLine);
                                String l_IPDate = String.Empty;
                                String l_IPAddress = String.Empty;
                                if (matches.Count > 0)
                                {
                                    l_IPAddress = matches[0].Value;
                                }

                                // Without an IPv4 address the host name before "with" is used; if
                                // none is found the line is skipped and not recorded as a hop.
                                if (String.IsNullOrEmpty(l_IPAddress))
                                {
                                    l_IPAddress = GetIpAlternateName(l_EachHdrLine);

                                    if (String.IsNullOrEmpty(l_IPAddress))
                                    {
                                        continue;
                                    }                                    
                                }
                                // Index 0 looks at the line itself. Later lines are appended until
                                // a line with a known header tag is reached, so a date wrapped
                                // onto a continuation line is still found. Scanning stops at the
                                // first RFC 2822 style date.
                                for (int index = 0; emailHeaderIndex + index < emailHeaders.Length; index++)
                                {
                                    if (index > 0)
                                    {
                                        if (ContainsEmailTag(emailHeaders[emailHeaderIndex + index].ToLower().Trim()))
                                        {
                                            break;
                                        }
                                        l_EachHdrLine = l_EachHdrLine + " " + emailHeaders[emailHeaderIndex + index].ToLower().Trim();
                                    }
                                    matches = null;
                                    matches = GetTime(l_EachHdrLine);
                                    if (matches.Count > 0)
                                    {
                                        l_IPDate = matches[0].Value;
                                        break;
                                    }
                                    else
                                    {
                                        // This fallback only keeps the text after the first ';'
                                        // and is replaced as each later line is appended; the
                                        // regex match takes priority whenever it succeeds.
                                        l_IPDate = GetTheDateTime(l_EachHdrLine);
                                    }                                   
                                }
                                // Repeated address/time pairs are stored once, so a relay that
                                // appears twice with the same time makes only one entry.
                                if (!ipList.Contains(l_IPAddress + "__" + l_IPDate))
                                {
                                    ipList.Add(l_IPAddress + "__" + l_IPDate);
                                }
                            }
                            // This is not an else branch, so a line holding both "received: by"
                            // and "received: from" is handled twice; the duplicate check stops a
                            // second identical entry.
                            if (l_EachHdrLine.Contains(RECIVED_FROM.ToLower()) || l_EachHdrLine.Contains(X_RECIVED_FROM.ToLower()))
                            {
                                MatchCollection matches = GetIPAddress(l_EachHdrLine);
                                String l_IPDate = String.Empty;
                                String l_IPAddress = String.Empty;
                                if (matches.Count > 0)
                                {
                                    l_IPAddress = matches[0].Value;                                 
                                }

                                if (String.IsNullOrEmpty(l_IPAddress))
                                {
                                    l_IPAddress = GetIpAlternateName(l_EachHdrLine);

                                    if (String.IsNullOrEmpty(l_IPAddress))
                                    {
                                        continue;
                                    }
                                }

                                for (int index = 0; emailHeaderIndex + index < emailHeaders.Length; index++)
                                {
                                    if (index > 0)
                                    {
                                        if (ContainsEmailTag(emailHeaders[emailHeaderIndex + index].ToLower().Trim()))
                                        {
                                            break;
                                        }
                                        l_EachHdrLine = l_EachHdrLine + " " + emailHeaders[emailHeaderIndex + index].ToLower().Trim();
                                    }                          
                                    
                                    if (l_EachHdrLine.Contains(RECIVED_FROM.ToLower()))
                                    {
                                        matches = GetDestinaionDomain(l_EachHdrLine);
                                        // Only the first matching "by host.tld" wins across all
                                        // lines. Replace removes every "by" in the match,
                                        // including any inside the host name.
                                        if (matches.Count > 0 && string.IsNullOrEmpty(DestinationDomainName))
                                        {
                                            // The match still starts with a space after "by" is
                                            // removed, so the stored domain has a leading space.
                                            DestinationDomainName = matches[0].Value.Replace("by", "");
                                        }
                                    }
                                    matches = GetTime(l_EachHdrLine);
                                    if (matches.Count > 0)
                                    {
                                        l_IPDate = matches[0].Value;
                                        break;
                                    }      
                                    else
                                    {
                                        l_IPDate = GetTheDateTime(l_EachHdrLine);
                                    }
                                    
                                }
                                if (!ipList.Contains(l_IPAddress + "__" + l_IPDate))
                                {
                                    ipList.Add(l_IPAddress + "__" + l_IPDate);
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            MainUserControl.LogError(CLASS_NAME, "GetIP", ex);
                        }
                    }
                
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetIP", ex);
            }
            finally
            {
                p_EMLHeader = null;
            }
            return ipList;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        string GetTheDateTime(string f_Line)
        {
            string dateTime = null;
            int semicolonIndex = -1;
            try
            {
                // Returns null for null input and also when the line has no ';', so callers may
                // store "address__" with an empty time.
                if (f_Line == null)
                {
                    return null;
                }
                if (f_Line.Contains (";"))
                {
                    semicolonIndex = f_Line.IndexOf(";");
                    dateTime = f_Line.Substring(semicolonIndex + 1);
                    dateTime = dateTime.Trim();
                }

            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetTheDateTime", ex);
            }
            return dateTime;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        string GetIpAlternateName(string f_Line)
        {
            int iAlternateName = -1;
            string alternateName = null;
            try
            {
                if (String.IsNullOrEmpty (f_Line))
                {
                    return null;
                }
                // IndexOf gives -1 when "with" is absent, and IndexOf gives 0 when the line starts
                // with it; either case makes Substring throw. The error is logged, and null is
                // returned, so the line is skipped.
                iAlternateName= f_Line.IndexOf(WITH_TAG);
                alternateName = f_Line.Substring(0, iAlternateName-1);
                // "received: by" is tested before the "x-" forms, so an x-received line has only
                // its "received: by" part removed and a leading "x-" stays in the name.
                if (alternateName.ToLower().Contains(RECIVED_BY.ToLower()))
                {
                    alternateName = alternateName.ToLower().Replace(RECIVED_BY.ToLower(), "");
                    
                }
                else if (alternateName.ToLower().Contains(RECIVED_FROM.ToLower()))
                {
                    alternateName = alternateName.ToLower().Replace(RECIVED_FROM.ToLower(), "");
                }
                else if (alternateName.ToLower().Contains(X_RECIVED_BY.ToLower()))
                {
                    alternateName = alternateName.ToLower().Replace(X_RECIVED_BY.ToLower(), "");
                }
                else if (alternateName.ToLower().Contains(X_RECIVED_FROM.ToLower()))
                {
                    alternateName = alternateName.ToLower().Replace(X_RECIVED_FROM.ToLower(), "");
                }
                alternateName = alternateName.Trim();

            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetIpAlternateName", ex);
            }
            return alternateName;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private MatchCollection GetTime(string data)
        {
            MatchCollection matches = null;
            try
            {
                // This matches dates such as "Tue, 05 Mar 2013 10:22:31 +0000": it needs a
                // two-digit day and a four-digit numeric zone. A single-digit day or a named zone
                // falls through to GetTheDateTime.
                Regex myLRegex = new Regex(@"\b[A-Za-z]{3}\,\s\d{2}\s[a-z,A-Z]{3}\s\d{4}\s\d{2}\:\d{2}\:\d{2}\b [\-\+]{1}\d{4}\b");
                matches = myLRegex.Matches(data);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetTime", ex);
            }
            return matches;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private MatchCollection GetDestinaionDomain(string data)
        {
            MatchCollection matches = null;
            try
            {
                // The host must be a single label plus a 2-6 letter suffix, so "by
                // mail.example.com" matches only as far as "by mail.example".
                Regex myLRegex = new Regex(@"\b[bB]{1}[yY]{1}\s[A-Za-z]+\.[A-Za-z]{2,6}\b");
                matches = myLRegex.Matches(data);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetDestinaionDomain", ex);
            }
            return matches;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        string[] getLines(string data)
		{
			ArrayList result = new ArrayList();
			string[] mySeparator = {"\n"};
			string[] lines = null;

            try
            {
                string myData = "";
                for (int index = 0; index < data.Length; index++)
                {
                    char headerChar = data[index];
                    // data[index + 1] goes past the end when the text ends in '\n'. GetIP trims
                    // its input first, so this does not happen there. Replacing the newline with a
                    // tab joins a folded line to the header line it belongs to.
                    if ((headerChar == '\n') && (data[index + 1] == '\t'))
                    {
                        headerChar = '\t';
                    }

                    // Builds the string one character at a time, so the cost grows with the square
                    // of the header length.
                    myData = myData + headerChar;
                }

                lines = myData.Split(mySeparator, StringSplitOptions.RemoveEmptyEntries);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "getLines", ex);
            }
			return lines;
		}
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        bool IsMailTag(string word)
        {
            bool result = false;

            try
            {
                if (string.IsNullOrEmpty(word))
                {
                    return false;
                }
                string wordLower = word.ToLower().Trim();
                for (int index = 0; index < EmailTags.Length; index++)
                {
                    // Exact match on the whole trimmed word, unlike ContainsEmailTag, which
                    // matches a tag anywhere in the line.
                    if (wordLower == EmailTags[index].ToLower().Trim())
                    {
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "IsMailTag", ex);
            }

            return result;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        bool ContainsEmailTag(string word)
        {
            bool result = false;

            try
            {
                if (string.IsNullOrEmpty(word))
                {
                    return false;
                }
                string wordLower = word.ToLower().Trim();
                for (int index = 0; index < EmailTags.Length; index++)
                {
                    // Substring match, so a continuation line that only mentions a tag such as
                    // "to:" or "from:" anywhere in its text ends the gathering loop in GetIP.
                    if (wordLower.Contains (EmailTags[index].ToLower().Trim()))
                    {
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "ContainsEmailTag", ex);
            }

            return result;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal override object InitViewDetails(object p_objectToView)
        {
            return p_objectToView;
        }

        #endregion
        
        #region Nested Types

        internal class EmailHopDetails
        {
            internal string SourceIP;
            internal string DestinationIP;
            internal string Time;
        }
        internal class IPDetails
        {
            internal string SourceIP;
            internal string DestinationDomainName;
        }
        #endregion
    }
}
