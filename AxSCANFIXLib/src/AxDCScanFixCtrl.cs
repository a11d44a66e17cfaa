/*
 * Bridges the COM control's Message event into .NET: the multicaster implements the COM event
 * interface, wraps each callback's type and text in an args object, and passes it to its
 * AxScanFix's RaiseOnMessage, matching the handler delegate below.
 */
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace AxSCANFIXLib
{
    public class _DScanFixEvents_MessageEvent  {
    
        public short messageType;
        
        // Create Constructor
        public _DScanFixEvents_MessageEvent(short messageType, string message)
        {
            this.messageType = messageType;
            this.message = message;
        }
        
        public string message;
    }

    /// <summary>
    /// No class interface is generated, so COM reaches this object only through the event interface
    /// it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxScanFixEventMulticaster : SCANFIXLib._DScanFixEvents
    {
        
        private AxScanFix parent;
        
        public AxScanFixEventMulticaster(AxScanFix parent)
        {
            this.parent = parent;
        }
        
        public virtual void Message(short messageType, string message)
        {
            _DScanFixEvents_MessageEvent e = new _DScanFixEvents_MessageEvent(messageType, message);
            // The parent control, not this multicaster, is passed as sender.
            this.parent.RaiseOnMessage(this.parent, e);
        }
    }

    public delegate void _DScanFixEvents_MessageEventHandler(object sender, _DScanFixEvents_MessageEvent e);
}
