// Stand-in for the mshtml COM interop assembly (the Internet Explorer DOM interfaces), which is
// not served by any registry. It holds only the interfaces and members that GarroVo calls;
// nothing here implements them: under Mono the WebBrowser has no engine and its DomDocument and
// DomElement stay null, so the casts to these interfaces give null.
namespace mshtml
{
    public interface IHTMLStyle
    {
        object height { get; set; }
        object backgroundColor { get; set; }
        string borderLeftStyle { get; set; }
        object borderLeftWidth { get; set; }
        string borderTopStyle { get; set; }
        object borderTopWidth { get; set; }
        object paddingLeft { get; set; }
        object paddingRight { get; set; }
        bool removeAttribute(string strAttributeName, int lFlags = 1);
        string cssText { get; set; }
    }

    public interface IHTMLElement
    {
        IHTMLStyle style { get; }
        string outerHTML { get; set; }
        string id { get; set; }
        IHTMLElement parentElement { get; }
    }

    public interface IHTMLBodyElement
    {
        IHTMLTxtRange createTextRange();
    }

    public interface IHTMLElement2
    {
        void blur();
        IHTMLStyle runtimeStyle { get; }
    }

    public interface IHTMLInputElement
    {
        string value { get; set; }
    }

    public interface IHTMLDOMNode
    {
        IHTMLDOMNode previousSibling { get; }
    }

    public interface IHTMLTxtRange
    {
        string text { get; set; }
        IHTMLTxtRange duplicate();
        bool expand(string Unit);
        void setEndPoint(string how, IHTMLTxtRange SourceRange);
        string htmlText { get; }
        void pasteHTML(string html);
        IHTMLElement parentElement();
        void moveToPoint(int x, int y);
        void moveToElementText(IHTMLElement element);
        int moveStart(string Unit, int Count = 1);
        void collapse(bool Start = true);
        void select();
    }

    public interface IHTMLSelectionObject
    {
        object createRange();
        string type { get; }
    }

    public interface IHTMLSelectionObject2
    {
    }

    public interface IHTMLDocument2
    {
        IHTMLSelectionObject selection { get; }
        bool queryCommandState(string cmdID);
        bool queryCommandEnabled(string cmdID);
        object queryCommandValue(string cmdID);
    }

    public interface IHTMLDocument3
    {
        IHTMLElement documentElement { get; }
    }

    public interface IHTMLDataTransfer
    {
        string dropEffect { get; set; }
    }

    public interface IHTMLEventObj
    {
        object returnValue { get; set; }
    }

    public interface IHTMLEventObj2
    {
        IHTMLDataTransfer dataTransfer { get; }
    }

    public interface IHTMLEventObj4
    {
        int wheelDelta { get; }
    }

    public interface IHTMLWindow2
    {
        IHTMLEventObj @event { get; }
    }
}
