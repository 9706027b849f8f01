using System;
using System.Collections;
using System.Windows.Forms;
using SysFramework.Widgets.BriroNex.TabPages.Presenter;
using TORTEZA.SysMessagingItems;

namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    /// <summary>E-mail hops tab: one row per hop (source, destination, time) parsed from the Received lines of the mail's header.</summary>
    internal class EmailHopView : ViewUserControl
    {
        private ListView m_listHops;

        public EmailHopView()
        {
            m_listHops = new ListView();
            m_listHops.Dock = DockStyle.Fill;
            m_listHops.View = System.Windows.Forms.View.Details;
            m_listHops.FullRowSelect = true;
            m_listHops.GridLines = true;
            m_listHops.Columns.Add("Hop", 40);
            m_listHops.Columns.Add("Source", 200);
            m_listHops.Columns.Add("Destination", 200);
            m_listHops.Columns.Add("Time", 260);
            m_listHops.Visible = false;
            Controls.Add(m_listHops);
        }

        protected override void createPresenter()
        {
            ObjViewPresenter = new EmailHopViewPresenter();
        }

        /// <summary>The hops of a header text, or of a Mail's header; null when there is no header.</summary>
        internal ArrayList GetHops(object p_viewDetails)
        {
            string l_strHeader = p_viewDetails is Mail ? MessageHeaderViewPresenter.GetHeaderText((Mail)p_viewDetails) : p_viewDetails as string;
            if (string.IsNullOrEmpty(l_strHeader))
                return null;
            EmailHopViewPresenter l_objPresenter = (EmailHopViewPresenter)ObjViewPresenter;
            string l_strDestinationDomain;
            ArrayList l_arrHops;
            l_objPresenter.GetData(l_objPresenter.GetIP(l_strHeader, out l_strDestinationDomain), l_strDestinationDomain, out l_arrHops);
            return l_arrHops;
        }

        internal override bool LoadViewDetails(object p_viewDetails)
        {
            SetNoPreviewImage();
            m_listHops.Items.Clear();
            ArrayList l_arrHops = GetHops(p_viewDetails);
            if (l_arrHops == null || l_arrHops.Count == 0)
                return false;
            for (int i = 0; i < l_arrHops.Count; i++)
            {
                EmailHopViewPresenter.EmailHopDetails l_objHop = (EmailHopViewPresenter.EmailHopDetails)l_arrHops[i];
                m_listHops.Items.Add(new ListViewItem(new string[] { Convert.ToString(i + 1), l_objHop.SourceIP, l_objHop.DestinationIP, l_objHop.Time }));
            }
            m_listHops.Visible = true;
            return true;
        }

        internal override void ResetControl()
        {
            m_listHops.Items.Clear();
            m_listHops.Visible = false;
            base.ResetControl();
        }
    }
}
