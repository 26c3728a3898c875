using System.Xml;
namespace External.Office.Common.Translator
{
    internal abstract class AbstractOpenXmlMapping
    {
        protected XmlWriter _writer;
        protected XmlDocument _nodeFactory = null;
        public AbstractOpenXmlMapping(XmlWriter writer)
        {
            _writer = writer;
        }
    }
}
