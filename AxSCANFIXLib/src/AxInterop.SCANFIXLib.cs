/*
 * Wraps the image cleanup component as a Windows Forms control through AxHost, exposing its
 * settings as properties, its operations as methods and its one notification as the Message event.
 * AttachInterfaces fills ocx from GetOcx or, failing that, from a ProgId lookup. Every member then
 * reads, writes or calls through ocx after checking that it is not null. CreateSink connects the
 * component's event interface to an AxScanFixEventMulticaster and keeps the cookie so DetachSink
 * can undo it. RaiseOnMessage is the internal entry that invokes Message subscribers. No setting
 * is stored in this class, so the component must be attached before any property is set or any
 * Enhance method is called.
 */
using System.Runtime.InteropServices;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxSCANFIXLib {



    /// <summary>
    /// Hosts the image cleanup component through AxHost. Every property and method forwards to the
    /// interface held in ocx, so none of them work until the control's handle exists and
    /// AttachInterfaces has run.
    /// </summary>
    [AxHost.ClsidAttribute("{7cd29667-1aab-11d3-915d-006008130b2c}")]
    [DefaultEvent("Message")]
    [DesignTimeVisibleAttribute(true)]
    public class AxScanFix : AxHost {
        
        /// <summary>
        /// Set only by AttachInterfaces. While it is null, every member throws
        /// InvalidActiveXStateException rather than a NullReferenceException.
        /// </summary>
        private SCANFIXLib._DScanFix ocx;
        
        /// <summary>
        /// Receives events from the component and passes them back through RaiseOnMessage. It lives
        /// as long as the connection point cookie.
        /// </summary>
        private AxScanFixEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Kept so DetachSink can disconnect the event sink. It stays null if CreateSink failed.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Backing delegate for the Message event. Handlers are added and removed only under the
        /// synchronized accessors.
        /// </summary>
        private _DScanFixEvents_MessageEventHandler messageHandler;
        
        /// <summary>
        /// The class ID passed to the base constructor must match the one in the ClsidAttribute
        /// above. AxHost uses it to create the component.
        /// </summary>
        public AxScanFix() : 
                base("7cd29667-1aab-11d3-915d-006008130b2c") {
            // Lets the host's About command reach the component's own about box through AboutBox.
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
            // Mono's AxHost never creates the control's handle, so nothing else calls this.
            this.AttachInterfaces();
        }
        
        /// <summary>
        /// Every property in this class follows the same pattern. It is hidden from designer
        /// serialization, so no generated code reads or writes it before the component exists. It
        /// carries the component's dispatch ID and throws when ocx is null. Setting a value changes
        /// only the component's live settings, and SaveSettings is what persists them.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1)]
        public virtual bool DeSkewActive {
            get {
                // Reading a setting before the control is created raises this exception naming the
                // property and the kind of access. No default value is returned.
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSkewActive;
            }
            // The setter repeats the getter's null test, but it tags the exception PropertySet, so
            // a failed write can be told apart from a failed read.
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The bool goes to the component unchanged. No exception from this call is caught,
                // so a COM error reaches the caller as it is.
                this.ocx.DeSkewActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 2. Dispatch IDs in this class run from 1 to 179 in
        /// declaration order, and each names a distinct member of the component's interface.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(2)]
        public virtual int DeSkewMinDetectLength {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewMinDetectLength", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSkewMinDetectLength;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewMinDetectLength", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No range check is made here. Zero, negative values and int.MaxValue all reach
                // the component as given.
                this.ocx.DeSkewMinDetectLength = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 3. It is forwarded independently of DeSkewActive, so this
        /// wrapper imposes no order between setting the two.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(3)]
        public virtual int DeSkewMaxAcceptableSkew {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewMaxAcceptableSkew", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSkewMaxAcceptableSkew;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewMaxAcceptableSkew", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The number passes through unchanged: for example, 1000 is sent as 1000, whatever
                // the component then makes of it.
                this.ocx.DeSkewMaxAcceptableSkew = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 4. The property is virtual, so an override that does not
        /// call the base accessor also skips the null check on ocx.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(4)]
        public virtual bool DeSkewCharacterProtection {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewCharacterProtection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSkewCharacterProtection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewCharacterProtection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The write goes straight through and no local copy is kept, so the next get asks
                // the component again.
                this.ocx.DeSkewCharacterProtection = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 5, typed by enumColorType from the interop assembly. A C#
        /// enum can hold numbers outside its named members, and such a cast value is forwarded
        /// unchecked.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(5)]
        public virtual SCANFIXLib.enumColorType DeSkewBackgroundColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewBackgroundColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSkewBackgroundColor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewBackgroundColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The enum value is passed as it is. For example, a value cast from an integer
                // that matches no named member reaches the component without complaint from this
                // class.
                this.ocx.DeSkewBackgroundColor = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 6. It pairs by name with DeSkewDetectionFactorValue at ID
        /// 7, but the two are separate calls, and setting one does not touch the other here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(6)]
        public virtual bool DeSkewDetectionFactorActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewDetectionFactorActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSkewDetectionFactorActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewDetectionFactorActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Writing false here does not clear or reset DeSkewDetectionFactorValue in this
                // wrapper.
                this.ocx.DeSkewDetectionFactorActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 7. Every read goes back to the component, so after
        /// LoadSettings or SetToDefault the getter reports the component's current value without
        /// any refresh step.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(7)]
        public virtual int DeSkewDetectionFactorValue {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewDetectionFactorValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSkewDetectionFactorValue;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSkewDetectionFactorValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The assignment is a single interop call. If the component rejects the value, the
                // resulting exception is left for the caller to handle.
                this.ocx.DeSkewDetectionFactorValue = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 8, the first of the RegisterHorz group that runs to ID 22.
        /// Each member of the group is its own round trip to the component.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(8)]
        public virtual bool RegisterHorzActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting this does not touch the other RegisterHorz properties. Each keeps the
                // value the component holds.
                this.ocx.RegisterHorzActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 9. Its vertical counterpart is
        /// RegisterVertResultantUpperMargin at ID 24, which is set through a separate property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(9)]
        public virtual int RegisterHorzResultantLeftMargin {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzResultantLeftMargin", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzResultantLeftMargin;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzResultantLeftMargin", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Negative or zero margins are not filtered here. For example, -3 arrives at the
                // component as -3.
                this.ocx.RegisterHorzResultantLeftMargin = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 10. Because it is hidden from serialization, a designer
        /// does not write it into generated form code, so it must be set at run time after the
        /// component is attached.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(10)]
        public virtual bool RegisterHorzCentralFocus {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzCentralFocus", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzCentralFocus;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzCentralFocus", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // This wrapper writes immediately. It does not queue changes for a later Enhance
                // call.
                this.ocx.RegisterHorzCentralFocus = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 11. Reading it while ocx is null throws rather than
        /// returning false, so the getter cannot probe attachment without a try block.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(11)]
        public virtual bool RegisterHorzAddOnly {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzAddOnly", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzAddOnly;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzAddOnly", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The component receives exactly the bool given. Only true or false can come from
                // this side.
                this.ocx.RegisterHorzAddOnly = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 12, matched on the vertical side by
        /// RegisterVertIgnoreHoles at ID 27.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(12)]
        public virtual bool RegisterHorzIgnoreHoles {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzIgnoreHoles", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzIgnoreHoles;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzIgnoreHoles", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No exception handling wraps this write, so a failure in the component reaches
                // the caller unchanged.
                this.ocx.RegisterHorzIgnoreHoles = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 13, named alongside RegisterHorzSkipDistance at ID 14.
        /// This wrapper does not link them, so either may be set first.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(13)]
        public virtual bool RegisterHorzSkipActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzSkipActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzSkipActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzSkipActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // This write does not touch RegisterHorzSkipDistance. That value changes only
                // through its own setter in this class.
                this.ocx.RegisterHorzSkipActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 14. Values are forwarded without clamping: 0 stays 0, and
        /// int.MinValue stays int.MinValue.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(14)]
        public virtual int RegisterHorzSkipDistance {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzSkipDistance", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzSkipDistance;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzSkipDistance", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Each set is a separate call on ocx. Setting the same value twice makes two
                // calls, because nothing compares it with the current value.
                this.ocx.RegisterHorzSkipDistance = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 15, one of three RegisterHorzMin ints at IDs 15 to 17.
        /// Their vertical counterparts are at IDs 30 to 32.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(15)]
        public virtual int RegisterHorzMinBackground {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzMinBackground", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzMinBackground;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzMinBackground", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The int passes straight through. Nothing here compares it with
                // RegisterHorzMinForeground.
                this.ocx.RegisterHorzMinBackground = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 16. The null test is repeated on each call rather than
        /// cached, so it reflects ocx as it is at the moment of the read or write.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(16)]
        public virtual int RegisterHorzMinForeground {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzMinForeground", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzMinForeground;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzMinForeground", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. This class does not judge whether the number is acceptable.
                this.ocx.RegisterHorzMinForeground = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 17, the last of the RegisterHorzMin group.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(17)]
        public virtual int RegisterHorzMinActivity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzMinActivity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzMinActivity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzMinActivity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // An exception raised by the component during this assignment is not caught,
                // unlike the ones in CreateSink, DetachSink and AttachInterfaces.
                this.ocx.RegisterHorzMinActivity = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 18, heading the RegisterHorzToLine group at IDs 18 to 22.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(18)]
        public virtual bool RegisterHorzToLineActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzToLineActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only this flag is written. The RegisterHorzToLine length, gap and thickness
                // values are not changed by this wrapper.
                this.ocx.RegisterHorzToLineActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 19. A derived class can override it because it is virtual,
        /// and calling the base accessor keeps the InvalidActiveXStateException behavior.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(19)]
        public virtual int RegisterHorzToLineMinLineLength {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineMinLineLength", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzToLineMinLineLength;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineMinLineLength", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No relation to RegisterHorzToLineMaxLineGap is enforced here. For example, a
                // length of 5 and a gap of 50 are both forwarded as given.
                this.ocx.RegisterHorzToLineMinLineLength = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 20, with its vertical counterpart at ID 35 (20 plus 15).
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(20)]
        public virtual int RegisterHorzToLineMaxLineGap {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineMaxLineGap", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzToLineMaxLineGap;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineMaxLineGap", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // This setter does not read the value back. A caller that needs to see what the
                // component kept must call the getter.
                this.ocx.RegisterHorzToLineMaxLineGap = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 21. Because it is hidden from designer serialization,
        /// values kept outside code have to arrive through LoadSettings or explicit assignment.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(21)]
        public virtual int RegisterHorzToLineMaxLineThickness {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineMaxLineThickness", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzToLineMaxLineThickness;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineMaxLineThickness", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded with no conversion: the int on this side is the int on the interface.
                this.ocx.RegisterHorzToLineMaxLineThickness = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 22, the last of the RegisterHorz group. The same name
        /// under RegisterVert is ID 37.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(22)]
        public virtual bool RegisterHorzToLineCheckThinLinesActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineCheckThinLinesActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterHorzToLineCheckThinLinesActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterHorzToLineCheckThinLinesActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The bool is written to the component, and nothing is recorded locally.
                this.ocx.RegisterHorzToLineCheckThinLinesActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 23, opening the RegisterVert group. That group mirrors IDs
        /// 8 to 22 at IDs 23 to 37, each offset by 15: 8 maps to 23, and 22 maps to 37.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(23)]
        public virtual bool RegisterVertActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Writing the vertical flag leaves RegisterHorzActive untouched, because the two
                // axes are set independently.
                this.ocx.RegisterVertActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 24, paired with RegisterHorzResultantLeftMargin at ID 9 (24
        /// minus 15).
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(24)]
        public virtual int RegisterVertResultantUpperMargin {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertResultantUpperMargin", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertResultantUpperMargin;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertResultantUpperMargin", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No check is made here. Any int, negative ones included, is forwarded.
                this.ocx.RegisterVertResultantUpperMargin = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 25. The getter throws instead of returning a default when
        /// ocx is null, so it cannot serve as a harmless read before attachment.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(25)]
        public virtual bool RegisterVertCentralFocus {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertCentralFocus", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertCentralFocus;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertCentralFocus", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. A COM exception from the component would propagate from
                // this line.
                this.ocx.RegisterVertCentralFocus = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 26, the counterpart of RegisterHorzAddOnly at ID 11.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(26)]
        public virtual bool RegisterVertAddOnly {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertAddOnly", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertAddOnly;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertAddOnly", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Nothing local changes on this write. The only state touched is the component's.
                this.ocx.RegisterVertAddOnly = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 27. It is virtual like the rest, so a subclass may
        /// intercept it, but the subclass then owns the null check.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(27)]
        public virtual bool RegisterVertIgnoreHoles {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertIgnoreHoles", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertIgnoreHoles;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertIgnoreHoles", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // True or false goes straight to the component. No other property is adjusted
                // alongside it.
                this.ocx.RegisterVertIgnoreHoles = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 28, the vertical switch named alongside
        /// RegisterVertSkipDistance at ID 29.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(28)]
        public virtual bool RegisterVertSkipActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertSkipActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertSkipActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertSkipActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Disabling this through the wrapper does not reset RegisterVertSkipDistance.
                this.ocx.RegisterVertSkipActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 29. After setting 25, the next get does not return a stored
        /// 25. It returns whatever the component reports, read afresh through ocx.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(29)]
        public virtual int RegisterVertSkipDistance {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertSkipDistance", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertSkipDistance;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertSkipDistance", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No clamping or unit conversion happens in this class. The int crosses as given.
                this.ocx.RegisterVertSkipDistance = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 30, the first of the RegisterVertMin trio at IDs 30 to 32.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(30)]
        public virtual int RegisterVertMinBackground {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertMinBackground", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertMinBackground;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertMinBackground", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value is not compared with RegisterVertMinForeground or any other property
                // before it is sent.
                this.ocx.RegisterVertMinBackground = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 31. Each read makes one interop call, so code that needs
        /// the value many times while it is unchanged can keep it in a local.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(31)]
        public virtual int RegisterVertMinForeground {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertMinForeground", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertMinForeground;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertMinForeground", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Passed through unchanged. Any error from the component surfaces here as an
                // exception.
                this.ocx.RegisterVertMinForeground = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 32, the counterpart of RegisterHorzMinActivity at ID 17.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(32)]
        public virtual int RegisterVertMinActivity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertMinActivity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertMinActivity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertMinActivity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting the vertical value does not copy it to the horizontal side. Each axis
                // must be set on its own.
                this.ocx.RegisterVertMinActivity = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 33, heading the RegisterVertToLine group at IDs 33 to 37.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(33)]
        public virtual bool RegisterVertToLineActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertToLineActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only this flag changes. The RegisterVertToLine numbers are left to the
                // component.
                this.ocx.RegisterVertToLineActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 34, matching RegisterHorzToLineMinLineLength at ID 19.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(34)]
        public virtual int RegisterVertToLineMinLineLength {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineMinLineLength", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertToLineMinLineLength;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineMinLineLength", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Zero and negative lengths are not rejected here. They are sent as given.
                this.ocx.RegisterVertToLineMinLineLength = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 35. Each accessor names itself in its exception, so an
        /// InvalidActiveXStateException carrying this name points to an access made before
        /// attachment.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(35)]
        public virtual int RegisterVertToLineMaxLineGap {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineMaxLineGap", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertToLineMaxLineGap;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineMaxLineGap", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The write is not checked against RegisterVertToLineMinLineLength.
                this.ocx.RegisterVertToLineMaxLineGap = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 36, the counterpart of ID 21.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(36)]
        public virtual int RegisterVertToLineMaxLineThickness {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineMaxLineThickness", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertToLineMaxLineThickness;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineMaxLineThickness", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. The wrapper keeps no copy to restore if the component
                // rejects the value.
                this.ocx.RegisterVertToLineMaxLineThickness = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 37, the last of the RegisterVert group.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(37)]
        public virtual bool RegisterVertToLineCheckThinLinesActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineCheckThinLinesActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RegisterVertToLineCheckThinLinesActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RegisterVertToLineCheckThinLinesActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The bool is sent directly. Its horizontal twin at ID 22 is unaffected.
                this.ocx.RegisterVertToLineCheckThinLinesActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 38, the first of the DotShading group at IDs 38 to 49.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(38)]
        public virtual bool DotShadingActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting this to false does not clear any of the other DotShading values.
                this.ocx.DotShadingActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 39. It is separate from DotShadingActive, and this wrapper
        /// allows any combination of the two.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(39)]
        public virtual bool DotShadingReport {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingReport", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingReport;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingReport", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given. This setter raises no event when the value changes.
                this.ocx.DotShadingReport = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 40, paired by name with DotShadingMinAreaHeight at ID 41.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(40)]
        public virtual int DotShadingMinAreaWidth {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingMinAreaWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingMinAreaWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingMinAreaWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Nothing ties the width to the height here. For example, 10 and 0 are both sent
                // as given.
                this.ocx.DotShadingMinAreaWidth = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 41. Reading it before attachment throws with PropertyGet,
        /// and writing throws with PropertySet. Neither path returns or stores a fallback.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(41)]
        public virtual int DotShadingMinAreaHeight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingMinAreaHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingMinAreaHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingMinAreaHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value crosses unchanged to the component, and no exception is caught on the
                // way.
                this.ocx.DotShadingMinAreaHeight = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 42, whose vertical match is DotShadingVertSizeAdjust at ID
        /// 43.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(42)]
        public virtual int DotShadingHorzSizeAdjust {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingHorzSizeAdjust", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingHorzSizeAdjust;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingHorzSizeAdjust", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Negative adjustments are not filtered here. For example, -2 is sent as -2.
                this.ocx.DotShadingHorzSizeAdjust = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 43. It is hidden from designer serialization, so it has no
        /// design-time value to fall back on.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(43)]
        public virtual int DotShadingVertSizeAdjust {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingVertSizeAdjust", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingVertSizeAdjust;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingVertSizeAdjust", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only the vertical value is written. The horizontal one at ID 42 is not touched.
                this.ocx.DotShadingVertSizeAdjust = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 44. Each get is a fresh call on ocx, so a value read
        /// earlier can be out of date after LoadSettings or SetToDefault.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(44)]
        public virtual int DotShadingMaxDotSize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingMaxDotSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingMaxDotSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingMaxDotSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Passed unchanged. This class does no bounds checking.
                this.ocx.DotShadingMaxDotSize = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 45, the horizontal one of the DotShading
        /// character-protection pair at IDs 45 and 46.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(45)]
        public virtual bool DotShadingHorzCharacterProtection {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingHorzCharacterProtection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingHorzCharacterProtection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingHorzCharacterProtection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Writing this leaves DotShadingVertCharacterProtection as it is.
                this.ocx.DotShadingHorzCharacterProtection = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 46. Because it is virtual, a subclass can override it, but
        /// it must call the base accessor to keep the forwarding.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(46)]
        public virtual bool DotShadingVertCharacterProtection {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingVertCharacterProtection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingVertCharacterProtection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingVertCharacterProtection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given, and any COM error is left to the caller.
                this.ocx.DotShadingVertCharacterProtection = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 47. This accessor accepts any int, and any range rules are
        /// enforced outside it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(47)]
        public virtual int DotShadingMaxVerificationHeight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingMaxVerificationHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingMaxVerificationHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingMaxVerificationHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No local field records the value. The component is the only holder.
                this.ocx.DotShadingMaxVerificationHeight = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 48. InverseTextDensity at ID 87 has the same shape but is a
        /// separate value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(48)]
        public virtual int DotShadingDensity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingDensity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingDensity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingDensity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged. Setting it does not alter InverseTextDensity.
                this.ocx.DotShadingDensity = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 49, the last of the DotShading group. DeSpeckPerformLate
        /// at ID 55 and InverseTextPerformLate at ID 86 are separate flags with the same suffix.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(49)]
        public virtual bool DotShadingPerformLate {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingPerformLate", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DotShadingPerformLate;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DotShadingPerformLate", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Each PerformLate flag is written on its own, and this one does not touch the
                // others.
                this.ocx.DotShadingPerformLate = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 50, opening the DeSpeck group at IDs 50 to 55.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(50)]
        public virtual bool DeSpeckActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSpeckActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only the flag is written. DeSpeckHorzSize and DeSpeckVertSize keep their values.
                this.ocx.DeSpeckActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 51, the horizontal half of the DeSpeck size pair with
        /// DeSpeckVertSize at ID 52.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(51)]
        public virtual int DeSpeckHorzSize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckHorzSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSpeckHorzSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckHorzSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No check is made here. For example, 0 is forwarded as 0.
                this.ocx.DeSpeckHorzSize = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 52. The two sizes are independent properties, so equal
        /// sizes such as 3 and 3 need both setters called.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(52)]
        public virtual int DeSpeckVertSize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckVertSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSpeckVertSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckVertSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Writing the vertical size does not copy it to DeSpeckHorzSize.
                this.ocx.DeSpeckVertSize = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 53, the horizontal member of the DeSpeck
        /// character-protection pair. DotShading has its own pair at IDs 45 and 46.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(53)]
        public virtual bool DeSpeckHorzCharacterProtection {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckHorzCharacterProtection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSpeckHorzCharacterProtection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckHorzCharacterProtection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. The DotShading flags with similar names are not touched.
                this.ocx.DeSpeckHorzCharacterProtection = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 54, the vertical member of the DeSpeck
        /// character-protection pair.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(54)]
        public virtual bool DeSpeckVertCharacterProtection {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckVertCharacterProtection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSpeckVertCharacterProtection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckVertCharacterProtection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Writing the vertical flag leaves the horizontal one at ID 53 unchanged.
                this.ocx.DeSpeckVertCharacterProtection = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 55, the last of the DeSpeck group.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(55)]
        public virtual bool DeSpeckPerformLate {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckPerformLate", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeSpeckPerformLate;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeSpeckPerformLate", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, with no exception handling around the call.
                this.ocx.DeSpeckPerformLate = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 56, heading the IsolatedDeSpeck group at IDs 56 to 60.
        /// That group is separate from the DeSpeck group at IDs 50 to 55.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(56)]
        public virtual bool IsolatedDeSpeckActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeckActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsolatedDeSpeckActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeckActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting this does not change DeSpeckActive, because the two switches are
                // distinct properties.
                this.ocx.IsolatedDeSpeckActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 57, alongside IsolatedDeSpeckHeight at ID 58.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(57)]
        public virtual int IsolatedDeSpeckWidth {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeckWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsolatedDeSpeckWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeckWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Any int is sent. For example, 0 is not replaced by a default here.
                this.ocx.IsolatedDeSpeckWidth = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 58. The height lives only in the component, and nothing
        /// here keeps width and height consistent.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(58)]
        public virtual int IsolatedDeSpeckHeight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeckHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsolatedDeSpeckHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeckHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. A COM error would propagate from this line.
                this.ocx.IsolatedDeSpeckHeight = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 59. In this wrapper it is a plain bool, and the component
        /// decides how it relates to IsolatedDeSpeckWidth and IsolatedDeSpeckHeight.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(59)]
        public virtual bool IsolatedDeSpeckWidthOrHeight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeckWidthOrHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsolatedDeSpeckWidthOrHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeckWidthOrHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. Neither size property is adjusted by this write.
                this.ocx.IsolatedDeSpeckWidthOrHeight = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 60, the last of the IsolatedDeSpeck group. The next ID,
        /// 61, starts LineRemovalHorz.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(60)]
        public virtual bool IsolatedDeSpeck8Connected {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeck8Connected", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsolatedDeSpeck8Connected;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsolatedDeSpeck8Connected", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The bool is forwarded with no conversion beyond what COM interop performs.
                this.ocx.IsolatedDeSpeck8Connected = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 61, opening the LineRemovalHorz group at IDs 61 to 70.
        /// LineRemovalVert mirrors it at IDs 71 to 80, each offset by 10.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(61)]
        public virtual bool LineRemovalHorzActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only this flag is written. The rest of the LineRemovalHorz values are left
                // alone.
                this.ocx.LineRemovalHorzActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 62. Like every setter here, it raises no event itself.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(62)]
        public virtual bool LineRemovalHorzReport {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzReport", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzReport;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzReport", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged and independent of LineRemovalHorzActive.
                this.ocx.LineRemovalHorzReport = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 63, with its vertical match at ID 73.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(63)]
        public virtual bool LineRemovalHorzDetectOnly {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzDetectOnly", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzDetectOnly;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzDetectOnly", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given. No exception is caught here.
                this.ocx.LineRemovalHorzDetectOnly = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 64. Values are not checked here, so a length of 0 is sent
        /// as 0.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(64)]
        public virtual int LineRemovalHorzMinLineLength {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzMinLineLength", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzMinLineLength;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzMinLineLength", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting the length does not touch LineRemovalHorzMaxLineThickness or
                // LineRemovalHorzMaxLineGap.
                this.ocx.LineRemovalHorzMinLineLength = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 65, with its vertical counterpart at ID 75.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(65)]
        public virtual int LineRemovalHorzMaxLineThickness {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzMaxLineThickness", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzMaxLineThickness;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzMaxLineThickness", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The int crosses unchanged to the component.
                this.ocx.LineRemovalHorzMaxLineThickness = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 66. It is a different property from
        /// RegisterHorzToLineMaxLineGap at ID 20, and nothing here compares the two.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(66)]
        public virtual int LineRemovalHorzMaxLineGap {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzMaxLineGap", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzMaxLineGap;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzMaxLineGap", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded with no clamping, so int.MaxValue stays int.MaxValue.
                this.ocx.LineRemovalHorzMaxLineGap = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 67. It is typed int rather than bool, so this interface
        /// gives it a number, not an on/off flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(67)]
        public virtual int LineRemovalHorzEdgeCleaning {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzEdgeCleaning", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzEdgeCleaning;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzEdgeCleaning", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Any int is forwarded. Negative numbers are not rejected here.
                this.ocx.LineRemovalHorzEdgeCleaning = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 68, also typed int, with its vertical match at ID 78.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(68)]
        public virtual int LineRemovalHorzCharacterRepair {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzCharacterRepair", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzCharacterRepair;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzCharacterRepair", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. A COM error would surface here.
                this.ocx.LineRemovalHorzCharacterRepair = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 69. Because the type is int, fractional values cannot be
        /// passed through this property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(69)]
        public virtual int LineRemovalHorzMinAspect {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzMinAspect", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzMinAspect;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzMinAspect", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged: for example, 4 stays 4.
                this.ocx.LineRemovalHorzMinAspect = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 70, the last of LineRemovalHorz.
        /// RegisterHorzToLineCheckThinLinesActive at ID 22 is a different flag with a similar name.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(70)]
        public virtual bool LineRemovalHorzCheckThinLinesActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzCheckThinLinesActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalHorzCheckThinLinesActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalHorzCheckThinLinesActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // This write touches only ID 70.
                this.ocx.LineRemovalHorzCheckThinLinesActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 71, opening LineRemovalVert at IDs 71 to 80. Each member
        /// sits 10 above its horizontal counterpart.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(71)]
        public virtual bool LineRemovalVertActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Writing the vertical flag does not switch LineRemovalHorzActive.
                this.ocx.LineRemovalVertActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 72, the counterpart of ID 62.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(72)]
        public virtual bool LineRemovalVertReport {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertReport", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertReport;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertReport", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given. Nothing local changes.
                this.ocx.LineRemovalVertReport = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 73. Like its horizontal twin, it is independent of the
        /// Active flag in this wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(73)]
        public virtual bool LineRemovalVertDetectOnly {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertDetectOnly", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertDetectOnly;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertDetectOnly", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged, with no exception handling.
                this.ocx.LineRemovalVertDetectOnly = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 74. No minimum is enforced here, so 0 and negative values
        /// pass.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(74)]
        public virtual int LineRemovalVertMinLineLength {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertMinLineLength", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertMinLineLength;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertMinLineLength", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // This write does not adjust the vertical thickness or gap values.
                this.ocx.LineRemovalVertMinLineLength = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 75, the counterpart of ID 65.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(75)]
        public virtual int LineRemovalVertMaxLineThickness {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertMaxLineThickness", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertMaxLineThickness;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertMaxLineThickness", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value is forwarded once, and the wrapper does not read it back.
                this.ocx.LineRemovalVertMaxLineThickness = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 76. It is separate from RegisterVertToLineMaxLineGap at ID
        /// 35 despite the similar name.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(76)]
        public virtual int LineRemovalVertMaxLineGap {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertMaxLineGap", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertMaxLineGap;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertMaxLineGap", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, so no limit on the gap is applied in this class.
                this.ocx.LineRemovalVertMaxLineGap = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 77, an int like its horizontal twin at ID 67.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(77)]
        public virtual int LineRemovalVertEdgeCleaning {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertEdgeCleaning", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertEdgeCleaning;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertEdgeCleaning", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given, and COM errors propagate.
                this.ocx.LineRemovalVertEdgeCleaning = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 78, the counterpart of ID 68.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(78)]
        public virtual int LineRemovalVertCharacterRepair {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertCharacterRepair", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertCharacterRepair;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertCharacterRepair", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The int crosses unchanged, and there is no local default.
                this.ocx.LineRemovalVertCharacterRepair = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 79, an int like its horizontal twin at ID 69, so it takes
        /// whole numbers only.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(79)]
        public virtual int LineRemovalVertMinAspect {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertMinAspect", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertMinAspect;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertMinAspect", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given, with no check.
                this.ocx.LineRemovalVertMinAspect = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 80, closing the LineRemovalVert group.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(80)]
        public virtual bool LineRemovalVertCheckThinLinesActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertCheckThinLinesActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineRemovalVertCheckThinLinesActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LineRemovalVertCheckThinLinesActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only this flag is written. The horizontal flag at ID 70 is unaffected.
                this.ocx.LineRemovalVertCheckThinLinesActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 81, opening the InverseText group at IDs 81 to 87.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(81)]
        public virtual bool InverseTextActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InverseTextActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Turning this off does not reset the other InverseText values.
                this.ocx.InverseTextActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 82, separate from InverseTextActive.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(82)]
        public virtual bool InverseTextReport {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextReport", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InverseTextReport;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextReport", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given. This setter does not raise Message.
                this.ocx.InverseTextReport = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 83, paired by name with InverseTextMinAreaHeight at ID 84.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(83)]
        public virtual int InverseTextMinAreaWidth {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextMinAreaWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InverseTextMinAreaWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextMinAreaWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Nothing ties it to the height. For example, a width of 100 with a height of 1 is
                // sent as it is.
                this.ocx.InverseTextMinAreaWidth = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 84. DotShadingMinAreaHeight at ID 41 is a different
        /// property with the same suffix.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(84)]
        public virtual int InverseTextMinAreaHeight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextMinAreaHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InverseTextMinAreaHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextMinAreaHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged and not copied to the DotShading value.
                this.ocx.InverseTextMinAreaHeight = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 85. The value is not range-checked in this accessor.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(85)]
        public virtual int InverseTextMinBlackOnEdges {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextMinBlackOnEdges", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InverseTextMinBlackOnEdges;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextMinBlackOnEdges", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given, and component errors surface here.
                this.ocx.InverseTextMinBlackOnEdges = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 86, one of three PerformLate flags, at IDs 49, 55 and 86.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(86)]
        public virtual bool InverseTextPerformLate {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextPerformLate", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InverseTextPerformLate;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextPerformLate", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting this changes only this one flag.
                this.ocx.InverseTextPerformLate = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 87, the last InverseText member.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(87)]
        public virtual int InverseTextDensity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextDensity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InverseTextDensity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InverseTextDensity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged. DotShadingDensity at ID 48 is not touched.
                this.ocx.InverseTextDensity = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 88, paired with ReverseColorsAfterProcessing at ID 89.
        /// They are separate flags, and this class lets both be true at once.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(88)]
        public virtual bool ReverseColorsBeforeProcessing {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ReverseColorsBeforeProcessing", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReverseColorsBeforeProcessing;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ReverseColorsBeforeProcessing", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only the Before flag is written.
                this.ocx.ReverseColorsBeforeProcessing = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 89. It is read back through ocx each time, so the value
        /// seen after LoadSettings is the loaded one.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(89)]
        public virtual bool ReverseColorsAfterProcessing {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ReverseColorsAfterProcessing", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReverseColorsAfterProcessing;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ReverseColorsAfterProcessing", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given, with no local state.
                this.ocx.ReverseColorsAfterProcessing = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 90, opening the Smooth group at IDs 90 to 101.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(90)]
        public virtual bool SmoothActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The Smooth size values are not changed when this flag changes.
                this.ocx.SmoothActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 91, one of three plain sizes at IDs 91 to 93 that come
        /// before the Custom1 and Custom2 sets.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(91)]
        public virtual int SmoothGrowSize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothGrowSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No bound is applied here. For example, 0 is forwarded as 0.
                this.ocx.SmoothGrowSize = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 92, separate from SmoothGrowSize at ID 91.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(92)]
        public virtual int SmoothErodeSize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothErodeSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. SmoothGrowSize is not adjusted.
                this.ocx.SmoothErodeSize = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 93, the last of the plain Smooth sizes.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(93)]
        public virtual int SmoothSandAndFillSize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothSandAndFillSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothSandAndFillSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothSandAndFillSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, with COM errors propagating.
                this.ocx.SmoothSandAndFillSize = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 94. Custom1 has four ints at IDs 94 to 97, in the order
        /// grow width, grow height, erode width, erode height, and Custom2 repeats that order at
        /// IDs 98 to 101.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(94)]
        public virtual int SmoothGrowCustom1Width {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowCustom1Width", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothGrowCustom1Width;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowCustom1Width", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Writing the width leaves SmoothGrowCustom1Height alone.
                this.ocx.SmoothGrowCustom1Width = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 95, the height beside the width at ID 94.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(95)]
        public virtual int SmoothGrowCustom1Height {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowCustom1Height", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothGrowCustom1Height;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowCustom1Height", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // No link to the width is enforced, so a width of 5 and a height of 1 are both
                // sent as given.
                this.ocx.SmoothGrowCustom1Height = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 96, the erode width in the Custom1 set.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(96)]
        public virtual int SmoothErodeCustom1Width {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeCustom1Width", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothErodeCustom1Width;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeCustom1Width", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. The grow values are not touched.
                this.ocx.SmoothErodeCustom1Width = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 97, closing the Custom1 set.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(97)]
        public virtual int SmoothErodeCustom1Height {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeCustom1Height", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothErodeCustom1Height;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeCustom1Height", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, with no range check.
                this.ocx.SmoothErodeCustom1Height = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 98, four above its Custom1 twin at ID 94.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(98)]
        public virtual int SmoothGrowCustom2Width {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowCustom2Width", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothGrowCustom2Width;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowCustom2Width", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Custom1 values are not copied into Custom2. Each set is written separately.
                this.ocx.SmoothGrowCustom2Width = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 99, the twin of ID 95.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(99)]
        public virtual int SmoothGrowCustom2Height {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowCustom2Height", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothGrowCustom2Height;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothGrowCustom2Height", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.SmoothGrowCustom2Height = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 100, the twin of ID 96.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(100)]
        public virtual int SmoothErodeCustom2Width {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeCustom2Width", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothErodeCustom2Width;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeCustom2Width", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, with no range check.
                this.ocx.SmoothErodeCustom2Width = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 101, the last Smooth value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(101)]
        public virtual int SmoothErodeCustom2Height {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeCustom2Height", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SmoothErodeCustom2Height;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SmoothErodeCustom2Height", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The write goes to the component, and no local copy is kept.
                this.ocx.SmoothErodeCustom2Height = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 102, heading ManualEdgeAdjust. The four pixel counts
        /// follow at IDs 103 to 106 in the order left, top, right, bottom.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(102)]
        public virtual bool ManualEdgeAdjustActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualEdgeAdjustActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Changing the flag leaves the four pixel counts as they are.
                this.ocx.ManualEdgeAdjustActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 103. Negative counts are not rejected here, so -10 is sent
        /// as -10.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(103)]
        public virtual int ManualEdgeAdjustPixelsAddedToLeft {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustPixelsAddedToLeft", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualEdgeAdjustPixelsAddedToLeft;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustPixelsAddedToLeft", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only the left count is written.
                this.ocx.ManualEdgeAdjustPixelsAddedToLeft = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 104, the top count.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(104)]
        public virtual int ManualEdgeAdjustPixelsAddedToTop {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustPixelsAddedToTop", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualEdgeAdjustPixelsAddedToTop;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustPixelsAddedToTop", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given. The left, right and bottom counts are not touched.
                this.ocx.ManualEdgeAdjustPixelsAddedToTop = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 105, the right count.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(105)]
        public virtual int ManualEdgeAdjustPixelsAddedToRight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustPixelsAddedToRight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualEdgeAdjustPixelsAddedToRight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustPixelsAddedToRight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged to the component.
                this.ocx.ManualEdgeAdjustPixelsAddedToRight = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 106, the last edge count. To add 20 on every side, a caller
        /// sets all four of IDs 103 to 106 to 20, because no single setter covers them.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(106)]
        public virtual int ManualEdgeAdjustPixelsAddedToBottom {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustPixelsAddedToBottom", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualEdgeAdjustPixelsAddedToBottom;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualEdgeAdjustPixelsAddedToBottom", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given, with no exception handling.
                this.ocx.ManualEdgeAdjustPixelsAddedToBottom = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 107, opening the Magnify group at IDs 107 to 114.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(107)]
        public virtual bool MagnifyActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagnifyActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Flipping the flag does not change the method, sizes or factors.
                this.ocx.MagnifyActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 108, typed by enumMagnifyMethodType. A number outside the
        /// named members can be cast to this type and will be forwarded.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(108)]
        public virtual SCANFIXLib.enumMagnifyMethodType MagnifyMethod {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyMethod", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagnifyMethod;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyMethod", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. The component, not this class, decides which size or factor
                // settings it then uses.
                this.ocx.MagnifyMethod = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 109, paired with MagnifyResultantHeight at ID 110.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(109)]
        public virtual int MagnifyResultantWidth {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyResultantWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagnifyResultantWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyResultantWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Nothing here checks the value against the input size.
                this.ocx.MagnifyResultantWidth = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 110, the height beside the width at ID 109.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(110)]
        public virtual int MagnifyResultantHeight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyResultantHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagnifyResultantHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyResultantHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, with no range check.
                this.ocx.MagnifyResultantHeight = value;
            }
        }
        
        /// <summary>
        /// Double setting with dispatch ID 111, one of only two doubles here, at IDs 111 and 112.
        /// NaN, infinity and negative values are not filtered.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(111)]
        public virtual double MagnifyHorzFactor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyHorzFactor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagnifyHorzFactor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyHorzFactor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The double is sent as given. For example, 1.5 stays 1.5 with no rounding in this
                // class.
                this.ocx.MagnifyHorzFactor = value;
            }
        }
        
        /// <summary>
        /// Double setting with dispatch ID 112, the vertical match of ID 111.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(112)]
        public virtual double MagnifyVertFactor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyVertFactor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagnifyVertFactor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyVertFactor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting this does not copy the value to MagnifyHorzFactor, so unequal factors
                // such as 2.0 and 1.0 can be sent.
                this.ocx.MagnifyVertFactor = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 113. Its type is bool, so only true or false can be given.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(113)]
        public virtual bool MagnifyHorzResolution {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyHorzResolution", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagnifyHorzResolution;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyHorzResolution", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given to the component.
                this.ocx.MagnifyHorzResolution = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 114, the vertical match of ID 113.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(114)]
        public virtual bool MagnifyVertResolution {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyVertResolution", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MagnifyVertResolution;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MagnifyVertResolution", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged. The horizontal flag is not touched.
                this.ocx.MagnifyVertResolution = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 115, heading SubImage. The edges follow at IDs 116 to 119
        /// in the order left, top, right, bottom, and the pad is at ID 120.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(115)]
        public virtual bool SubImageActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SubImageActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only the flag changes.
                this.ocx.SubImageActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 116. Nothing checks that left is less than right, so a left
        /// of 500 and a right of 100 are both forwarded.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(116)]
        public virtual int SubImageLeft {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageLeft", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SubImageLeft;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageLeft", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.SubImageLeft = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 117, the top edge.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(117)]
        public virtual int SubImageTop {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageTop", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SubImageTop;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageTop", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, with no comparison against SubImageBottom.
                this.ocx.SubImageTop = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 118, the right edge.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(118)]
        public virtual int SubImageRight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageRight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SubImageRight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageRight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. A COM error would surface here.
                this.ocx.SubImageRight = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 119, the last edge.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(119)]
        public virtual int SubImageBottom {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageBottom", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SubImageBottom;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImageBottom", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, with no range check.
                this.ocx.SubImageBottom = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 120. Any int is passed, negative values included.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(120)]
        public virtual int SubImagePad {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImagePad", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SubImagePad;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SubImagePad", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The pad is written alone. The edges are not adjusted.
                this.ocx.SubImagePad = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 121, opening the IntelligentCrop group at IDs 121 to 131.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(121)]
        public virtual bool IntelligentCropActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Changing the flag leaves the side flags and factors as they are.
                this.ocx.IntelligentCropActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 122. It shares enumColorType with DeSkewBackgroundColor at
        /// ID 5, but the two are separate values.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(122)]
        public virtual SCANFIXLib.enumColorType IntelligentCropBorderColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropBorderColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropBorderColor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropBorderColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting this does not change DeSkewBackgroundColor.
                this.ocx.IntelligentCropBorderColor = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 123. Four side flags run from ID 123 to 126 in the order
        /// left, top, right, bottom.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(123)]
        public virtual bool IntelligentCropLeftActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropLeftActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropLeftActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropLeftActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only the left flag is written.
                this.ocx.IntelligentCropLeftActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 124, the top side flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(124)]
        public virtual bool IntelligentCropTopActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropTopActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropTopActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropTopActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given, and the other side flags are untouched.
                this.ocx.IntelligentCropTopActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 125, the right side flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(125)]
        public virtual bool IntelligentCropRightActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropRightActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropRightActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropRightActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged to the component.
                this.ocx.IntelligentCropRightActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 126, the last side flag. This class allows all four side
        /// flags to be false at once.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(126)]
        public virtual bool IntelligentCropBottomActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropBottomActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropBottomActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropBottomActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given, with no exception handling.
                this.ocx.IntelligentCropBottomActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 127, typed by enumCropMethodType. This accessor does not
        /// reject undefined numeric values.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(127)]
        public virtual SCANFIXLib.enumCropMethodType IntelligentCropRemovalMethod {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropRemovalMethod", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropRemovalMethod;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropRemovalMethod", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.IntelligentCropRemovalMethod = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 128, with its vertical match at ID 129.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(128)]
        public virtual int IntelligentCropClearBorderHorzNoiseFactor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropClearBorderHorzNoiseFactor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropClearBorderHorzNoiseFactor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropClearBorderHorzNoiseFactor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. The vertical factor is not touched.
                this.ocx.IntelligentCropClearBorderHorzNoiseFactor = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 129, the vertical match of ID 128.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(129)]
        public virtual int IntelligentCropClearBorderVertNoiseFactor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropClearBorderVertNoiseFactor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropClearBorderVertNoiseFactor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropClearBorderVertNoiseFactor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given, with no range check.
                this.ocx.IntelligentCropClearBorderVertNoiseFactor = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 130. Negative margins are not rejected here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(130)]
        public virtual int IntelligentCropRemovePadMargin {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropRemovePadMargin", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropRemovePadMargin;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropRemovePadMargin", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged to the component.
                this.ocx.IntelligentCropRemovePadMargin = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 131, the last IntelligentCrop value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(131)]
        public virtual int IntelligentCropRemoveBorderNoiseFactor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropRemoveBorderNoiseFactor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IntelligentCropRemoveBorderNoiseFactor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IntelligentCropRemoveBorderNoiseFactor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. The ClearBorder factors at IDs 128 and 129 are separate
                // properties.
                this.ocx.IntelligentCropRemoveBorderNoiseFactor = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 132, heading RectCrop at IDs 132 to 136. This class treats
        /// it as independent of IntelligentCropActive, so both can be true at once.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(132)]
        public virtual bool RectCropActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RectCropActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only this flag is written.
                this.ocx.RectCropActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 133, paired by name with RectCropImageNoiseSensitivity at
        /// ID 134.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(133)]
        public virtual int RectCropBorderNoiseSensitivity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropBorderNoiseSensitivity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RectCropBorderNoiseSensitivity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropBorderNoiseSensitivity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded with no range check.
                this.ocx.RectCropBorderNoiseSensitivity = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 134, separate from the border value at ID 133.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(134)]
        public virtual int RectCropImageNoiseSensitivity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropImageNoiseSensitivity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RectCropImageNoiseSensitivity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropImageNoiseSensitivity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.RectCropImageNoiseSensitivity = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 135, the last RectCrop int.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(135)]
        public virtual int RectCropAdditionalBorderRemoval {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropAdditionalBorderRemoval", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RectCropAdditionalBorderRemoval;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropAdditionalBorderRemoval", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. A COM error would propagate.
                this.ocx.RectCropAdditionalBorderRemoval = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 136. It is a separate flag from DeSkewActive at ID 1 and
        /// ManualDeSkewActive at ID 148.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(136)]
        public virtual bool RectCropDeSkew {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropDeSkew", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RectCropDeSkew;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RectCropDeSkew", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting it leaves the other deskew flags alone.
                this.ocx.RectCropDeSkew = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 137, heading ManualRotate. The before and after rotations
        /// follow at IDs 138 and 139.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(137)]
        public virtual bool ManualRotateActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualRotateActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualRotateActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualRotateActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The rotation values keep their settings when this flag changes.
                this.ocx.ManualRotateActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 138, typed by enumRotationType, which ID 139 shares.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(138)]
        public virtual SCANFIXLib.enumRotationType ManualRotateBeforeProcessing {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualRotateBeforeProcessing", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualRotateBeforeProcessing;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualRotateBeforeProcessing", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. Undefined enum values are not filtered.
                this.ocx.ManualRotateBeforeProcessing = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 139, the after-processing counterpart of ID 138.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(139)]
        public virtual SCANFIXLib.enumRotationType ManualRotateAfterProcessing {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualRotateAfterProcessing", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualRotateAfterProcessing;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualRotateAfterProcessing", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. ManualRotateBeforeProcessing is not touched.
                this.ocx.ManualRotateAfterProcessing = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 140, heading AutoRotate at IDs 140 to 143. It is a
        /// separate flag from ManualRotateActive.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(140)]
        public virtual bool AutoRotateActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoRotateActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoRotateActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoRotateActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only this flag is written.
                this.ocx.AutoRotateActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 141, one of the three AutoRotate options after the flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(141)]
        public virtual bool AutoRotatePortrait {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoRotatePortrait", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoRotatePortrait;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoRotatePortrait", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given to the component.
                this.ocx.AutoRotatePortrait = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 142, independent of ID 141 in this class.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(142)]
        public virtual bool AutoRotateUpsideDown {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoRotateUpsideDown", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoRotateUpsideDown;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoRotateUpsideDown", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged to the component.
                this.ocx.AutoRotateUpsideDown = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 143, the last AutoRotate flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(143)]
        public virtual bool AutoRotateRetainOriginal {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoRotateRetainOriginal", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoRotateRetainOriginal;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoRotateRetainOriginal", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given, with no exception handling.
                this.ocx.AutoRotateRetainOriginal = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 144, paired with SetResolutionHorzNewValue at ID 145. The
        /// vertical pair is at IDs 146 and 147.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(144)]
        public virtual bool SetResolutionHorzActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SetResolutionHorzActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SetResolutionHorzActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SetResolutionHorzActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The new value at ID 145 is not touched by this write.
                this.ocx.SetResolutionHorzActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 145. Zero and negative values are not rejected here, and
        /// 300 is sent as 300.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(145)]
        public virtual int SetResolutionHorzNewValue {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SetResolutionHorzNewValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SetResolutionHorzNewValue;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SetResolutionHorzNewValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.SetResolutionHorzNewValue = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 146, the vertical flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(146)]
        public virtual bool SetResolutionVertActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SetResolutionVertActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SetResolutionVertActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SetResolutionVertActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. The horizontal flag is separate.
                this.ocx.SetResolutionVertActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 147. Setting only the horizontal value leaves this one as
        /// it was, so unequal values such as 200 and 100 are possible.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(147)]
        public virtual int SetResolutionVertNewValue {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SetResolutionVertNewValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SetResolutionVertNewValue;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SetResolutionVertNewValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given, with no range check.
                this.ocx.SetResolutionVertNewValue = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 148, heading ManualDeSkew, with the direction at ID 149
        /// and the amount at ID 150.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(148)]
        public virtual bool ManualDeSkewActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualDeSkewActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualDeSkewActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualDeSkewActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only the flag is written.
                this.ocx.ManualDeSkewActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 149, typed by enumDirectionType.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(149)]
        public virtual SCANFIXLib.enumDirectionType ManualDeSkewDirection {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualDeSkewDirection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualDeSkewDirection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualDeSkewDirection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. Undefined values are not filtered here.
                this.ocx.ManualDeSkewDirection = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 150. The amount is an int, so fractional amounts cannot be
        /// expressed through it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(150)]
        public virtual int ManualDeSkewAmount {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualDeSkewAmount", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ManualDeSkewAmount;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ManualDeSkewAmount", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. The direction is set separately.
                this.ocx.ManualDeSkewAmount = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 151, paired with ImageSizeReportAfter at ID 152. This
        /// class allows both to be true at once.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(151)]
        public virtual bool ImageSizeReportBefore {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ImageSizeReportBefore", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ImageSizeReportBefore;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ImageSizeReportBefore", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given to the component.
                this.ocx.ImageSizeReportBefore = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 152, the after counterpart of ID 151.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(152)]
        public virtual bool ImageSizeReportAfter {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ImageSizeReportAfter", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ImageSizeReportAfter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ImageSizeReportAfter", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged to the component.
                this.ocx.ImageSizeReportAfter = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 153, with its height counterpart at ID 154.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(153)]
        public virtual bool ImageSizeRestoreWidthActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ImageSizeRestoreWidthActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ImageSizeRestoreWidthActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ImageSizeRestoreWidthActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded as given. The height flag is not touched.
                this.ocx.ImageSizeRestoreWidthActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 154, the height counterpart of ID 153.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(154)]
        public virtual bool ImageSizeRestoreHeightActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ImageSizeRestoreHeightActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ImageSizeRestoreHeightActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ImageSizeRestoreHeightActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent unchanged to the component.
                this.ocx.ImageSizeRestoreHeightActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 155, the first of the Output properties at IDs 155 to 168.
        /// Those properties come in pairs of an Active flag followed by its value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(155)]
        public virtual bool OutputLineLengthAlignmentActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputLineLengthAlignmentActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputLineLengthAlignmentActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputLineLengthAlignmentActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value at ID 156 is not changed by this write.
                this.ocx.OutputLineLengthAlignmentActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 156. Any int is forwarded, so 0 is not replaced by a
        /// default.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(156)]
        public virtual int OutputLineLengthAlignmentValue {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputLineLengthAlignmentValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputLineLengthAlignmentValue;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputLineLengthAlignmentValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.OutputLineLengthAlignmentValue = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 157, the flag for OutputMaximumWidthValue at ID 158.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(157)]
        public virtual bool OutputMaximumWidthActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputMaximumWidthActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputMaximumWidthActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputMaximumWidthActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, and the value at ID 158 is untouched.
                this.ocx.OutputMaximumWidthActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 158. Negative widths are not rejected here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(158)]
        public virtual int OutputMaximumWidthValue {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputMaximumWidthValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputMaximumWidthValue;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputMaximumWidthValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.OutputMaximumWidthValue = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 159, the flag for the height value at ID 160.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(159)]
        public virtual bool OutputMaximumHeightActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputMaximumHeightActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputMaximumHeightActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputMaximumHeightActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. The width pair is separate.
                this.ocx.OutputMaximumHeightActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 160, the maximum height value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(160)]
        public virtual int OutputMaximumHeightValue {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputMaximumHeightValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputMaximumHeightValue;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputMaximumHeightValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given, with no range check.
                this.ocx.OutputMaximumHeightValue = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 161, the flag for the header type at ID 162.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(161)]
        public virtual bool OutputChangeHeaderActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeHeaderActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputChangeHeaderActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeHeaderActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, and the type at ID 162 is untouched.
                this.ocx.OutputChangeHeaderActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 162, typed by enumHeaderType. A cast number outside the
        /// named members is forwarded unchecked.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(162)]
        public virtual SCANFIXLib.enumHeaderType OutputChangeHeaderType {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeHeaderType", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputChangeHeaderType;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeHeaderType", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.OutputChangeHeaderType = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 163, the flag for the compression type at ID 164.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(163)]
        public virtual bool OutputChangeCompressionActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeCompressionActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputChangeCompressionActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeCompressionActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged to the component.
                this.ocx.OutputChangeCompressionActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 164, typed by enumCompressionType.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(164)]
        public virtual SCANFIXLib.enumCompressionType OutputChangeCompressionType {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeCompressionType", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputChangeCompressionType;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeCompressionType", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. The flag at ID 163 is separate.
                this.ocx.OutputChangeCompressionType = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 165, the flag for the bit order at ID 166.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(165)]
        public virtual bool OutputChangeBitOrderActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeBitOrderActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputChangeBitOrderActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeBitOrderActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged to the component.
                this.ocx.OutputChangeBitOrderActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 166, typed by enumBitOrderType.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(166)]
        public virtual SCANFIXLib.enumBitOrderType OutputChangeBitOrderDirection {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeBitOrderDirection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputChangeBitOrderDirection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeBitOrderDirection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. Undefined values are not filtered.
                this.ocx.OutputChangeBitOrderDirection = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 167, the flag for the byte order at ID 168. Bit order and
        /// byte order are set by separate properties.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(167)]
        public virtual bool OutputChangeByteOrderActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeByteOrderActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputChangeByteOrderActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeByteOrderActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged to the component.
                this.ocx.OutputChangeByteOrderActive = value;
            }
        }
        
        /// <summary>
        /// Enum setting with dispatch ID 168, typed by enumByteOrderType. It is the last Output
        /// property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(168)]
        public virtual SCANFIXLib.enumByteOrderType OutputChangeByteOrderDirection {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeByteOrderDirection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OutputChangeByteOrderDirection;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("OutputChangeByteOrderDirection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. Undefined values are not filtered.
                this.ocx.OutputChangeByteOrderDirection = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 169, the first TIFFOutput property at IDs 169 to 175, and
        /// the flag for the int value at ID 170.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(169)]
        public virtual bool TIFFOutputPhotometricInterpretationActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputPhotometricInterpretationActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TIFFOutputPhotometricInterpretationActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputPhotometricInterpretationActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged, and the value at ID 170 is untouched.
                this.ocx.TIFFOutputPhotometricInterpretationActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 170. The int is passed as it is, and this class does not
        /// map it to or from any named set.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(170)]
        public virtual int TIFFOutputPhotometricInterpretationValue {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputPhotometricInterpretationValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TIFFOutputPhotometricInterpretationValue;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputPhotometricInterpretationValue", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.TIFFOutputPhotometricInterpretationValue = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 171, independent of the other TIFFOutput flags in this
        /// class.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(171)]
        public virtual bool TIFFOutputDoNotWriteSoftwareTag {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputDoNotWriteSoftwareTag", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TIFFOutputDoNotWriteSoftwareTag;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputDoNotWriteSoftwareTag", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged to the component.
                this.ocx.TIFFOutputDoNotWriteSoftwareTag = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 172, another independent TIFFOutput flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(172)]
        public virtual bool TIFFOutputClassFActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputClassFActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TIFFOutputClassFActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputClassFActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.TIFFOutputClassFActive = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 173, independent of the strip settings that follow.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(173)]
        public virtual bool TIFFOutputWritePageNumberTag {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputWritePageNumberTag", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TIFFOutputWritePageNumberTag;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputWritePageNumberTag", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged to the component.
                this.ocx.TIFFOutputWritePageNumberTag = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 174, the flag for the strip length at ID 175.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(174)]
        public virtual bool TIFFOutputChangeStripActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputChangeStripActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TIFFOutputChangeStripActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputChangeStripActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. The length is not touched.
                this.ocx.TIFFOutputChangeStripActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 175. Zero and negative values are not rejected here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(175)]
        public virtual int TIFFOutputChangeStripLength {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputChangeStripLength", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TIFFOutputChangeStripLength;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TIFFOutputChangeStripLength", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged to the component.
                this.ocx.TIFFOutputChangeStripLength = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 176, the only property here named for input rather than
        /// output or processing.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(176)]
        public virtual bool InputFailIfEnhanced {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InputFailIfEnhanced", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputFailIfEnhanced;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("InputFailIfEnhanced", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given to the component.
                this.ocx.InputFailIfEnhanced = value;
            }
        }
        
        /// <summary>
        /// Bool setting with dispatch ID 177, heading RemoveBlob, with two ints at IDs 178 and 179.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(177)]
        public virtual bool RemoveBlobActive {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RemoveBlobActive", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RemoveBlobActive;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RemoveBlobActive", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Only the flag is written.
                this.ocx.RemoveBlobActive = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 178, one of the two RemoveBlob thresholds.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(178)]
        public virtual int RemoveBlobMinPixels {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RemoveBlobMinPixels", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RemoveBlobMinPixels;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RemoveBlobMinPixels", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Forwarded unchanged. For example, 0 is sent as 0.
                this.ocx.RemoveBlobMinPixels = value;
            }
        }
        
        /// <summary>
        /// Int setting with dispatch ID 179, the highest dispatch ID in this class.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(179)]
        public virtual int RemoveBlobMinDensity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RemoveBlobMinDensity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RemoveBlobMinDensity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("RemoveBlobMinDensity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Sent as given. This is the last property setter before the event and the
                // methods.
                this.ocx.RemoveBlobMinDensity = value;
            }
        }
        
        /// <summary>
        /// The add and remove accessors are synchronized on this instance. Subscribers on different
        /// threads therefore cannot lose each other's Combine or Remove.
        /// </summary>
        public event _DScanFixEvents_MessageEventHandler Message {
            // A synchronized instance method locks on the object itself, so outside code that
            // locks this AxScanFix instance contends with these accessors.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                // Delegate.Combine returns a new delegate rather than changing the old one, so a
                // raise already running with the earlier list is not disturbed. Combining with a
                // null value leaves the list as it was.
                this.messageHandler = ((_DScanFixEvents_MessageEventHandler)(System.Delegate.Combine(this.messageHandler, value)));
            }
            // This uses the same lock as add, so an add and a remove on different threads run one
            // after the other.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                // Delegate.Remove takes out the last matching entry. Removing a handler that is
                // not present returns the list unchanged, and removing the only one leaves null.
                this.messageHandler = ((_DScanFixEvents_MessageEventHandler)(System.Delegate.Remove(this.messageHandler, value)));
            }
        }
        
        /// <summary>
        /// The filename is passed to the component unchanged. Any failure to read it comes back
        /// from the component as a COM exception.
        /// </summary>
        public virtual void LoadSettings(string filename) {
            // This is the same attachment check the properties use, but tagged MethodInvoke.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("LoadSettings", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The filename goes straight through. A null or empty string is not checked here.
            this.ocx.LoadSettings(filename);
        }
        
        /// <summary>
        /// This writes out the component's current settings, including any that were set through
        /// the properties above.
        /// </summary>
        public virtual void SaveSettings(string filename) {
            // When ocx is null, this throws before any file is touched.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("SaveSettings", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwarded unchanged with no catch, so a write failure reaches the caller.
            this.ocx.SaveSettings(filename);
        }
        
        /// <summary>
        /// This resets the component's settings. Values read earlier through the properties are not
        /// refreshed by this call.
        /// </summary>
        public virtual void SetToDefault() {
            // This is the same attachment check, tagged with the method name.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("SetToDefault", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // After this returns, property getters read whatever the component now holds, because
            // no values are cached here.
            this.ocx.SetToDefault();
        }
        
        /// <summary>
        /// Processes a single page of the input file. bAppendToOutputFile chooses between appending
        /// to the output file and writing it anew.
        /// </summary>
        public virtual void EnhanceImage(string inputFilename, int inputPageNumber, string outputFilename, bool bAppendToOutputFile) {
            // When ocx is null, this throws before any file could be opened.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("EnhanceImage", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // All four arguments pass unchanged. The page number is not range-checked, so 0 or a
            // negative number reaches the component as given.
            this.ocx.EnhanceImage(inputFilename, inputPageNumber, outputFilename, bAppendToOutputFile);
        }
        
        /// <summary>
        /// Like EnhanceImage, but it takes the whole input file instead of one page number.
        /// </summary>
        public virtual void EnhanceFile(string inputFilename, string outputFilename, bool bAppendToOutputFile) {
            // This is the same attachment check, tagged MethodInvoke.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("EnhanceFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwarded unchanged. Exceptions from the component are not caught.
            this.ocx.EnhanceFile(inputFilename, outputFilename, bAppendToOutputFile);
        }
        
        /// <summary>
        /// The input is described by its width, height, resolutions and bytes per line. The
        /// component fills the ref parameters with the result's buffer and geometry. The caller
        /// should take the output's bytes per line from outputBytesPerLine rather than working it
        /// out from the width.
        /// </summary>
        public virtual void EnhanceMemory(object inputMemory, int inputWidth, int inputHeight, int inputXResolution, int inputYResolution, int inputBytesPerLine, ref object outputMemory, ref int outputWidth, ref int outputHeight, ref int outputXResolution, ref int outputYResolution, ref int outputBytesPerLine) {
            // The check comes first, so when this throws, the ref outputs keep the values the
            // caller passed in.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("EnhanceMemory", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The ref arguments are forwarded directly, so whatever the component writes into them
            // reaches the caller.
            this.ocx.EnhanceMemory(inputMemory, inputWidth, inputHeight, inputXResolution, inputYResolution, inputBytesPerLine, ref outputMemory, ref outputWidth, ref outputHeight, ref outputXResolution, ref outputYResolution, ref outputBytesPerLine);
        }
        
        /// <summary>
        /// Shows the component's configuration dialog, which needs the control to be created on a
        /// UI thread.
        /// </summary>
        public virtual void Configure() {
            // When detached, this throws before any dialog could appear.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Configure", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwarded with no arguments. Settings changed through the dialog show up in later
            // property reads, because each read asks the component.
            this.ocx.Configure();
        }
        
        /// <summary>
        /// arrayOfPageNumbers is passed to the component as an untyped object. bUserCanceled comes
        /// back from the component and tells the caller whether the dialog was dismissed.
        /// </summary>
        public virtual void ConfigureCustom(object arrayOfPageNumbers, ref bool bUserCanceled) {
            // This is the same check, tagged MethodInvoke. When it throws, bUserCanceled keeps the
            // caller's value.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("ConfigureCustom", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // arrayOfPageNumbers is forwarded as an object, so its element type is not checked
            // here.
            this.ocx.ConfigureCustom(arrayOfPageNumbers, ref bUserCanceled);
        }
        
        /// <summary>
        /// This is also reached through the delegate registered in the constructor. Like the other
        /// members, it throws if the component is not attached.
        /// </summary>
        public virtual void AboutBox() {
            // Tagged MethodInvoke, so the exception names AboutBox as a method call rather than a
            // property access.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwarded with no arguments and no catch.
            this.ocx.AboutBox();
        }
        
        /// <summary>
        /// AxHost calls this to connect the component's event interface to the multicaster. If
        /// connecting throws, the exception is swallowed: the control still works, but Message is
        /// never raised.
        /// </summary>
        protected override void CreateSink() {
            // The try covers both steps. If creating the cookie fails, eventMulticaster has
            // already been set while cookie keeps its earlier value.
            try {
                this.eventMulticaster = new AxScanFixEventMulticaster(this);
                // The multicaster must exist before the cookie is created, because the connection
                // point starts delivering events to it at once.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(SCANFIXLib._DScanFixEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// If CreateSink failed, cookie is null. The resulting exception is caught here, so
        /// disposal and handle recreation go on.
        /// </summary>
        protected override void DetachSink() {
            try {
                // Disconnect is called on whatever cookie holds. When cookie is null the call
                // throws, and the catch below absorbs that.
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// This is where ocx gets its value. Without COM GetOcx has no control, and the class
        /// registered under the ProgId "SCANFIXLib.ScanFix" serves instead (CreateObject finds it
        /// among the program's assemblies). If the cast or both fail, the error is swallowed and
        /// ocx stays null, so later calls throw InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                // GetOcx is tried first, and the ?? operator calls CreateObject only when it
                // returns null. If the resulting object does not implement _DScanFix, the cast
                // throws InvalidCastException, which the catch below swallows.
                this.ocx = ((SCANFIXLib._DScanFix)(this.GetOcx() ?? Microsoft.VisualBasic.Interaction.CreateObject("SCANFIXLib.ScanFix")));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Called by the event multicaster for each Message raised by the component. When there are
        /// no subscribers, the event is dropped.
        /// </summary>
        internal void RaiseOnMessage(object sender, _DScanFixEvents_MessageEvent e) {
            // The null test is needed because the field is null when there have been no
            // subscribers or after the last one was removed.
            if ((this.messageHandler != null)) {
                // Handlers run in subscription order on the calling thread. An exception from one
                // stops the rest and propagates to whoever called RaiseOnMessage.
                this.messageHandler(sender, e);
            }
        }
    }
}
