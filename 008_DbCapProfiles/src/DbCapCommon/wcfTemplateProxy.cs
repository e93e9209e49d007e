/*
 * Wraps a client session given at construction and forwards the template extract type request to
 * it, returning its integer unchanged.
 */
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Xml.Serialization;

namespace DbCapCommon
{
    public class wcfTemplateProxy
    {
        public wcfTemplateProxy(IWCFClient session)
        {
            m_session = session;
        }

        public int ExtractType()
        {
            return m_session.wcfGetTemplateExtractType();
        }

        private IWCFClient m_session = null;
    }
}
