/*
 * Hosts a COM ActiveX control in Windows Forms through AxHost. Each property and public method
 * checks ocx, throws InvalidActiveXStateException while it is null, and otherwise forwards the
 * call to the control's _DFAEngine interface. Nine methods come in pairs: the overload with
 * arguments calls ocx directly, and the parameterless one calls the same interface method through
 * reflection with Missing.Value in every slot. Control events go to an AxEngEventMulticaster,
 * which is built with this wrapper in CreateSink. The internal RaiseOn methods then invoke the
 * backing delegates that the event accessors update with compare-and-swap loops. CreateSink
 * connects to ocx, so ocx must be set first, in AttachInterfaces or in CreateHandle under Mono.
 */
namespace AxFAENGINELib6 {
    /// <summary>
    /// The designer wires EndAccessTimeLog when the control is double-clicked on a form, because it
    /// is named as the default event.
    /// </summary>
    [System.ComponentModel.DefaultEvent("EndAccessTimeLog")]
    [System.ComponentModel.DesignTimeVisible(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{5785d986-4c86-4792-8623-bbd1a1590cbb}")]
    public class AxEng : System.Windows.Forms.AxHost {
        /// <summary>
        /// This is set in AttachInterfaces, or in CreateHandle under Mono. It stays null until the
        /// control's handle exists, or if the cast there failed. While it is null, every property
        /// and method below throws InvalidActiveXStateException instead of reaching the control.
        /// </summary>
        private FAENGINELib6._DFAEngine ocx;
        
        /// <summary>
        /// The multicaster and the cookie are created together in CreateSink. The cookie keeps the
        /// event connection alive until DetachSink disconnects it.
        /// </summary>
        private AxEngEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Holds the connection that ConnectionPointCookie made in CreateSink, and stays null when
        /// that constructor threw. The Advise call in CreateHandle under Mono makes a separate
        /// connection, which is not stored in this field.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// These backing delegates are updated only through the lock-free add/remove loops below.
        /// They are read by the RaiseOn methods.
        /// </summary>
        private _DFAEngineEvents_EndAccessTimeLogEventHandler EndAccessTimeLogEvent;
        
        /// <summary>
        /// Null means no subscriber. The ValueChanged accessors swap this field, and
        /// RaiseOnValueChanged invokes it when that event is reported.
        /// </summary>
        private _DFAEngineEvents_ValueChangedEventHandler ValueChangedEvent;
        
        private _DFAEngineEvents_ErrorOccuredEventHandler ErrorOccuredEvent;
        
        private _DFAEngineEvents_ValueStateChangedEventHandler ValueStateChangedEvent;
        
        private _DFAEngineEvents_ValueOverLimitEventHandler ValueOverLimitEvent;
        
        /// <summary>
        /// Delegate instances are immutable, so the add and remove loops store a new combined
        /// instance. They never change the instance a RaiseOn method may be invoking at that
        /// moment.
        /// </summary>
        private _DFAEngineEvents_ValueRapidChangedEventHandler ValueRapidChangedEvent;
        
        private _DFAEngineEvents_ValueInitializeEventHandler ValueInitializeEvent;
        
        private _DFAEngineEvents_ValueRefreshEventHandler ValueRefreshEvent;
        
        private _DFAEngineEvents_ValueBitOnEventHandler ValueBitOnEvent;
        
        private _DFAEngineEvents_ValueBitOffEventHandler ValueBitOffEvent;
        
        /// <summary>
        /// This is the last of the eleven backing fields. Each one pairs with one event below and
        /// one RaiseOn method, so a new event needs a field, an event and a RaiseOn method added
        /// together.
        /// </summary>
        private _DFAEngineEvents_StateChangedEventHandler StateChangedEvent;
        /// <summary>
        /// The GUID passed to the base constructor must match the ClsidAttribute on the class.
        /// AxHost uses it to create the control.
        /// </summary>
        public AxEng() : 
                base("5785d986-4c86-4792-8623-bbd1a1590cbb") {
            // This registers AboutBox so the designer can show the control's about dialog. That
            // call still throws if ocx has not been attached yet.
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }
        
        /// <summary>
        /// The DispId must match the control's dispatch ID for this property. Hidden serialization
        /// keeps the designer from writing this value into form code, because reading it needs a
        /// live control.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoConnect {
            // Get and set both go straight to the live control, so nothing is cached here. A value
            // set before the handle exists throws and is not remembered.
            get {
                // The exception carries the member name and the access kind, here PropertyGet, so
                // its message names the property that was touched too early. The setter passes
                // PropertySet for the same name.
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoConnect", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // No cache sits between the caller and the control, so two reads can return
                // different values if the control changes the value in between.
                return ocx.AutoConnect;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoConnect", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The bool passes to the control as is. Any conversion to the COM boolean type
                // happens in the interop layer, not here.
                ocx.AutoConnect = value;
            }
        }
        
        /// <summary>
        /// The properties use DispIds 1 to 14, but they are declared out of order (2, 7, 8, 1, …).
        /// When adding or checking a property, match the number to the control's member by name,
        /// never by position in this class.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string ErrLogFileName {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // The control's string comes back as a managed string. A null BSTR from the
                // control reaches the caller as null, so check for null before using it as a path.
                return ocx.ErrLogFileName;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value is passed through unchecked. An empty or null string is handed to the
                // control as it is.
                ocx.ErrLogFileName = value;
            }
        }
        
        /// <summary>
        /// Every property here has hidden serialization, so settings like this one are never saved
        /// by the designer and must be applied in code after the control is attached.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool ErrLog {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLog", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ErrLog;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLog", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ErrLog = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string AccessPath {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AccessPath", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AccessPath;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AccessPath", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The string goes to the control unchanged. Nothing here trims it, normalises it
                // or checks that it exists.
                ocx.AccessPath = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual int ErrCode {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrCode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // The code is read live, so it reflects whatever the control holds at the moment
                // of the read.
                return ocx.ErrCode;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrCode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Any int, including 0 and negative numbers, reaches the control, because this
                // setter checks nothing but ocx.
                ocx.ErrCode = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string ErrMessage {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrMessage", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Like ErrCode, this property is both readable and writable, so the wrapper lets a
                // caller overwrite the control's message text.
                return ocx.ErrMessage;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrMessage", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ErrMessage = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string AutoLoadFileName {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoLoadFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AutoLoadFileName;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoLoadFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AutoLoadFileName = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoLoadFile {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoLoadFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AutoLoadFile;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoLoadFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AutoLoadFile = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool ErrLogOverWrite {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogOverWrite", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ErrLogOverWrite;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogOverWrite", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ErrLogOverWrite = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool ErrLogAddDateToFileName {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogAddDateToFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ErrLogAddDateToFileName;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogAddDateToFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ErrLogAddDateToFileName = value;
            }
        }
        
        /// <summary>
        /// Despite the name, this is a flag. The number of days is held in ErrLogSaveDaysTerm
        /// below.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool ErrLogSaveDays {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogSaveDays", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ErrLogSaveDays;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogSaveDays", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ErrLogSaveDays = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual int ErrLogSaveDaysTerm {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogSaveDaysTerm", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ErrLogSaveDaysTerm;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ErrLogSaveDaysTerm", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // There is no range check, so 0 or a negative term goes to the control unchanged.
                // Validate the value before setting it if it comes from user input.
                ocx.ErrLogSaveDaysTerm = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoUpdate {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoUpdate", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AutoUpdate;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutoUpdate", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AutoUpdate = value;
            }
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool VisibleEx {
            get {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VisibleEx", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.VisibleEx;
            }
            set {
                if ((ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VisibleEx", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // This setter touches only the control's VisibleEx. The wrapper's inherited
                // Control.Visible is left as it was.
                ocx.VisibleEx = value;
            }
        }
        
        /// <summary>
        /// Lock-free subscribe. Combine builds a new delegate from the snapshot. CompareExchange
        /// stores it only if the field still holds that snapshot. Otherwise the loop retries with
        /// the value another thread wrote, so no concurrent add or remove is lost.
        /// </summary>
        public event _DFAEngineEvents_EndAccessTimeLogEventHandler EndAccessTimeLog {
            add {
                // The snapshot may already be stale by the time Combine runs. The CompareExchange
                // below is what detects that.
                _DFAEngineEvents_EndAccessTimeLogEventHandler existingHandler = this.EndAccessTimeLogEvent;
                _DFAEngineEvents_EndAccessTimeLogEventHandler comparand;
                do {
                    // comparand is the value this attempt believes the field holds, and it is the
                    // value a successful swap replaces.
                    comparand = existingHandler;
                    // Combine(null, value) returns value itself, so the first subscriber becomes
                    // the whole list. A null value makes Combine return comparand unchanged, and
                    // the swap then stores the same instance again.
                    _DFAEngineEvents_EndAccessTimeLogEventHandler newHandler = ((_DFAEngineEvents_EndAccessTimeLogEventHandler)(System.Delegate.Combine(comparand, value)));
                    // CompareExchange returns the field's prior value. Example: threads A and B
                    // both read null. A stores [a] and gets null back, so it exits. B gets [a]
                    // back instead of null, so it loops, combines [a] with b and stores [a, b].
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.EndAccessTimeLogEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            // Lock-free unsubscribe, in the same pattern as add. Remove returns null when the last
            // handler goes, which leaves the field null so the RaiseOn methods skip the call.
            // Removing a handler that was never added leaves the list unchanged.
            remove {
                // This starts with the same snapshot-and-retry read as add.
                _DFAEngineEvents_EndAccessTimeLogEventHandler existingHandler = this.EndAccessTimeLogEvent;
                _DFAEngineEvents_EndAccessTimeLogEventHandler comparand;
                do {
                    comparand = existingHandler;
                    // Remove drops only the last matching entry. Example: after subscribing h1, h2
                    // and h1, removing h1 leaves h1 and h2, and a second removal is needed to
                    // clear h1 completely.
                    _DFAEngineEvents_EndAccessTimeLogEventHandler newHandler = ((_DFAEngineEvents_EndAccessTimeLogEventHandler)(System.Delegate.Remove(comparand, value)));
                    // On a lost race, the loop retries Remove against the newer list, so a handler
                    // that another thread added in the meantime is kept.
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.EndAccessTimeLogEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// The same compare-and-swap pattern is used for every event below. See EndAccessTimeLog.
        /// </summary>
        public event _DFAEngineEvents_ValueChangedEventHandler ValueChanged {
            // From here on, the accessors differ from EndAccessTimeLog's only in delegate type and
            // backing field. A change to the pattern must be made in all eleven events.
            add {
                _DFAEngineEvents_ValueChangedEventHandler existingHandler = this.ValueChangedEvent;
                _DFAEngineEvents_ValueChangedEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueChangedEventHandler newHandler = ((_DFAEngineEvents_ValueChangedEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueChangedEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ValueChangedEventHandler existingHandler = this.ValueChangedEvent;
                _DFAEngineEvents_ValueChangedEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueChangedEventHandler newHandler = ((_DFAEngineEvents_ValueChangedEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueChangedEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// Handlers added here run only from RaiseOnErrorOccured. Nothing in this class calls that
        /// method, so the event fires only when it is raised from outside.
        /// </summary>
        public event _DFAEngineEvents_ErrorOccuredEventHandler ErrorOccured {
            add {
                _DFAEngineEvents_ErrorOccuredEventHandler existingHandler = this.ErrorOccuredEvent;
                _DFAEngineEvents_ErrorOccuredEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ErrorOccuredEventHandler newHandler = ((_DFAEngineEvents_ErrorOccuredEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ErrorOccuredEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ErrorOccuredEventHandler existingHandler = this.ErrorOccuredEvent;
                _DFAEngineEvents_ErrorOccuredEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ErrorOccuredEventHandler newHandler = ((_DFAEngineEvents_ErrorOccuredEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ErrorOccuredEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// Subscribing works before ocx exists, because the accessors touch only the backing field
        /// and never the control. Handlers added early are already in place once the sink is
        /// connected.
        /// </summary>
        public event _DFAEngineEvents_ValueStateChangedEventHandler ValueStateChanged {
            add {
                _DFAEngineEvents_ValueStateChangedEventHandler existingHandler = this.ValueStateChangedEvent;
                _DFAEngineEvents_ValueStateChangedEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueStateChangedEventHandler newHandler = ((_DFAEngineEvents_ValueStateChangedEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueStateChangedEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ValueStateChangedEventHandler existingHandler = this.ValueStateChangedEvent;
                _DFAEngineEvents_ValueStateChangedEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueStateChangedEventHandler newHandler = ((_DFAEngineEvents_ValueStateChangedEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueStateChangedEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// Removing a handler from inside a handler does not affect the raise in progress. The
        /// RaiseOn method invokes the instance it read, and the remove loop stores a new instance.
        /// </summary>
        public event _DFAEngineEvents_ValueOverLimitEventHandler ValueOverLimit {
            add {
                _DFAEngineEvents_ValueOverLimitEventHandler existingHandler = this.ValueOverLimitEvent;
                _DFAEngineEvents_ValueOverLimitEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueOverLimitEventHandler newHandler = ((_DFAEngineEvents_ValueOverLimitEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueOverLimitEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ValueOverLimitEventHandler existingHandler = this.ValueOverLimitEvent;
                _DFAEngineEvents_ValueOverLimitEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueOverLimitEventHandler newHandler = ((_DFAEngineEvents_ValueOverLimitEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueOverLimitEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// The ValueRapidChanged and ValueChanged lists are independent, so a handler that needs
        /// both must subscribe to both.
        /// </summary>
        public event _DFAEngineEvents_ValueRapidChangedEventHandler ValueRapidChanged {
            add {
                _DFAEngineEvents_ValueRapidChangedEventHandler existingHandler = this.ValueRapidChangedEvent;
                _DFAEngineEvents_ValueRapidChangedEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueRapidChangedEventHandler newHandler = ((_DFAEngineEvents_ValueRapidChangedEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueRapidChangedEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ValueRapidChangedEventHandler existingHandler = this.ValueRapidChangedEvent;
                _DFAEngineEvents_ValueRapidChangedEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueRapidChangedEventHandler newHandler = ((_DFAEngineEvents_ValueRapidChangedEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueRapidChangedEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// Adding the same handler twice stores it twice. It then runs twice per event and needs
        /// two removals.
        /// </summary>
        public event _DFAEngineEvents_ValueInitializeEventHandler ValueInitialize {
            add {
                _DFAEngineEvents_ValueInitializeEventHandler existingHandler = this.ValueInitializeEvent;
                _DFAEngineEvents_ValueInitializeEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueInitializeEventHandler newHandler = ((_DFAEngineEvents_ValueInitializeEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueInitializeEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ValueInitializeEventHandler existingHandler = this.ValueInitializeEvent;
                _DFAEngineEvents_ValueInitializeEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueInitializeEventHandler newHandler = ((_DFAEngineEvents_ValueInitializeEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueInitializeEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// A null handler is harmless on either accessor. Combine and Remove both return comparand,
        /// so the swap stores what was already there.
        /// </summary>
        public event _DFAEngineEvents_ValueRefreshEventHandler ValueRefresh {
            add {
                _DFAEngineEvents_ValueRefreshEventHandler existingHandler = this.ValueRefreshEvent;
                _DFAEngineEvents_ValueRefreshEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueRefreshEventHandler newHandler = ((_DFAEngineEvents_ValueRefreshEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueRefreshEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ValueRefreshEventHandler existingHandler = this.ValueRefreshEvent;
                _DFAEngineEvents_ValueRefreshEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueRefreshEventHandler newHandler = ((_DFAEngineEvents_ValueRefreshEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueRefreshEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// ValueBitOn and ValueBitOff use separate fields, so either list can be emptied without
        /// touching the other.
        /// </summary>
        public event _DFAEngineEvents_ValueBitOnEventHandler ValueBitOn {
            add {
                _DFAEngineEvents_ValueBitOnEventHandler existingHandler = this.ValueBitOnEvent;
                _DFAEngineEvents_ValueBitOnEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueBitOnEventHandler newHandler = ((_DFAEngineEvents_ValueBitOnEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueBitOnEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ValueBitOnEventHandler existingHandler = this.ValueBitOnEvent;
                _DFAEngineEvents_ValueBitOnEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueBitOnEventHandler newHandler = ((_DFAEngineEvents_ValueBitOnEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueBitOnEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// The loop has no retry limit. Each retry happens only after another thread's swap
        /// succeeded, so some thread always makes progress.
        /// </summary>
        public event _DFAEngineEvents_ValueBitOffEventHandler ValueBitOff {
            add {
                _DFAEngineEvents_ValueBitOffEventHandler existingHandler = this.ValueBitOffEvent;
                _DFAEngineEvents_ValueBitOffEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueBitOffEventHandler newHandler = ((_DFAEngineEvents_ValueBitOffEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueBitOffEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_ValueBitOffEventHandler existingHandler = this.ValueBitOffEvent;
                _DFAEngineEvents_ValueBitOffEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_ValueBitOffEventHandler newHandler = ((_DFAEngineEvents_ValueBitOffEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.ValueBitOffEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// StateChanged is the last of the eleven events, and its RaiseOn method is the last member
        /// of the class.
        /// </summary>
        public event _DFAEngineEvents_StateChangedEventHandler StateChanged {
            add {
                _DFAEngineEvents_StateChangedEventHandler existingHandler = this.StateChangedEvent;
                _DFAEngineEvents_StateChangedEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_StateChangedEventHandler newHandler = ((_DFAEngineEvents_StateChangedEventHandler)(System.Delegate.Combine(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.StateChangedEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
            remove {
                _DFAEngineEvents_StateChangedEventHandler existingHandler = this.StateChangedEvent;
                _DFAEngineEvents_StateChangedEventHandler comparand;
                do {
                    comparand = existingHandler;
                    _DFAEngineEvents_StateChangedEventHandler newHandler = ((_DFAEngineEvents_StateChangedEventHandler)(System.Delegate.Remove(comparand, value)));
                    existingHandler = System.Threading.Interlocked.CompareExchange(ref this.StateChangedEvent, newHandler, comparand);
                }
                while (((object)existingHandler != (object)comparand));
            }
        }
        
        /// <summary>
        /// Both strings go to the control as given. The wrapper adds no formatting or logging of
        /// its own, and returns the bool exactly as the control gives it.
        /// </summary>
        public virtual bool WriteErrorLog(string title, string message) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WriteErrorLog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.WriteErrorLog(title, message);
        }
        
        /// <summary>
        /// The control writes the read result into value through the ref parameter. The bool return
        /// reports success.
        /// </summary>
        public virtual bool ReadVal(string tagPath, ref object value) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadVal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Because value is ref, whatever the caller's variable holds goes in and is replaced
            // by what the control writes back. Pass a variable that nothing else is still relying
            // on.
            return this.ocx.ReadVal(tagPath, ref value);
        }
        
        public virtual bool WriteVal(string tagPath, object value) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WriteVal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // value is an object, so it crosses as a VARIANT. The managed type decides the VARIANT
            // type the control receives: for example, int becomes VT_I4, double VT_R8, string
            // VT_BSTR and bool VT_BOOL.
            return this.ocx.WriteVal(tagPath, value);
        }
        
        /// <summary>
        /// This and set_Value are the accessor pair of the control's indexed Value property,
        /// exposed as methods because C# cannot declare indexed properties with a name.
        /// </summary>
        public virtual object get_Value(string tagPath) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_Value", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The VARIANT result arrives as a boxed managed value, or as null for an empty
            // VARIANT, so cast it only after a type check.
            return this.ocx.get_Value(tagPath);
        }
        
        public virtual void set_Value(string tagPath, object value) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_Value", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // No success flag comes back, unlike WriteVal and SetVal, which return bool.
            this.ocx.set_Value(tagPath, value);
        }
        
        public virtual void ClearAll() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearAll", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // There is no return value, so a failure inside the control reaches the caller only as
            // an exception from the COM call, typically a COMException carrying the HRESULT.
            this.ocx.ClearAll();
        }
        
        public virtual void StopAccessTimeLog() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StopAccessTimeLog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.StopAccessTimeLog();
        }
        
        public virtual bool StartAccessTimeLog(string fileName, int logNum) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StartAccessTimeLog", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // fileName and logNum are passed as given, with no check on the name or range check on
            // the number.
            return this.ocx.StartAccessTimeLog(fileName, logNum);
        }
        
        public virtual bool ExecuteTagEditer(string fileName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExecuteTagEditer", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ExecuteTagEditer(fileName);
        }
        
        /// <summary>
        /// This overload omits the optional unitName argument. Passing Missing.Value through
        /// reflection makes the COM call treat the parameter as not supplied. The array length must
        /// equal the method's parameter count: 1 here.
        /// </summary>
        public virtual bool Connect() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Connect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The array has one element per parameter of the COM method. Invoke throws
            // TargetParameterCountException if its length differs from the declared count.
            object[] paramsArray = new object[1];
            // Missing.Value is how reflection marks an omitted optional argument. A null here
            // would instead send an empty VARIANT as a real argument.
            paramsArray[0] = System.Reflection.Missing.Value;
            // The lookup searches the interface type, so it sees the signature declared on
            // _DFAEngine whatever class wraps the COM object at run time.
            System.Type targetType = typeof(FAENGINELib6._DFAEngine);
            // GetMethod by name alone needs _DFAEngine to declare exactly one Connect. An overload
            // there would make this throw AmbiguousMatchException.
            System.Reflection.MethodInfo method = targetType.GetMethod("Connect");
            // Invoke returns the boxed result, and the cast unboxes it. Exceptions thrown by the
            // control arrive wrapped in TargetInvocationException, unlike the direct-call overload
            // below.
            return ((bool)(method.Invoke(ocx, paramsArray)));
        }
        
        /// <summary>
        /// The direct call passes unitName as a VARIANT. Passing Missing.Value here behaves like
        /// the parameterless overload.
        /// </summary>
        public virtual bool Connect(object unitName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Connect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // unitName is an object, so a string, Missing.Value or another value can be passed,
            // and it crosses as a VARIANT.
            return this.ocx.Connect(unitName);
        }
        
        /// <summary>
        /// This leaves out the optional unitName in the same way as the parameterless Connect.
        /// </summary>
        public virtual bool DisConnect() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisConnect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // There is one slot, for unitName, as in Connect.
            object[] paramsArray1 = new object[1];
            paramsArray1[0] = System.Reflection.Missing.Value;
            System.Type targetType1 = typeof(FAENGINELib6._DFAEngine);
            // This name lookup also needs the interface to declare a single DisConnect.
            System.Reflection.MethodInfo method1 = targetType1.GetMethod("DisConnect");
            // The unboxing cast requires the COM method to return bool. Any other return type
            // would throw InvalidCastException here.
            return ((bool)(method1.Invoke(ocx, paramsArray1)));
        }
        
        public virtual bool DisConnect(object unitName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisConnect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DisConnect(unitName);
        }
        
        /// <summary>
        /// This leaves out the optional fileName in the same way as the parameterless Connect.
        /// </summary>
        public virtual bool LoadFile() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray2 = new object[1];
            paramsArray2[0] = System.Reflection.Missing.Value;
            System.Type targetType2 = typeof(FAENGINELib6._DFAEngine);
            // LoadFile is found by name, so an added overload on the interface would make this
            // lookup ambiguous.
            System.Reflection.MethodInfo method2 = targetType2.GetMethod("LoadFile");
            return ((bool)(method2.Invoke(ocx, paramsArray2)));
        }
        
        public virtual bool LoadFile(object fileName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // A string fileName crosses as a BSTR inside a VARIANT. The wrapper does not check it.
            return this.ocx.LoadFile(fileName);
        }
        
        /// <summary>
        /// This leaves out the optional fileName in the same way as the parameterless Connect.
        /// </summary>
        public virtual bool SaveFile() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray3 = new object[1];
            paramsArray3[0] = System.Reflection.Missing.Value;
            System.Type targetType3 = typeof(FAENGINELib6._DFAEngine);
            // SaveFile follows the same reflection path as LoadFile, with the single fileName slot
            // left missing.
            System.Reflection.MethodInfo method3 = targetType3.GetMethod("SaveFile");
            return ((bool)(method3.Invoke(ocx, paramsArray3)));
        }
        
        public virtual bool SaveFile(object fileName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SaveFile(fileName);
        }
        
        /// <summary>
        /// parmStr is handed over as one string. This wrapper does not parse it or check its
        /// format.
        /// </summary>
        public virtual bool AddUnit(string parmStr) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddUnit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AddUnit(parmStr);
        }
        
        /// <summary>
        /// The unit is named by string, so the name is passed as typed and no lookup or matching
        /// happens in the wrapper.
        /// </summary>
        public virtual bool DelUnit(string unitName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DelUnit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DelUnit(unitName);
        }
        
        /// <summary>
        /// A folder is addressed under a unit, so AddFolder, DelFolder and the folder getters all
        /// take unitName first.
        /// </summary>
        public virtual bool AddFolder(string unitName, string parmStr) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddFolder", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AddFolder(unitName, parmStr);
        }
        
        public virtual bool DelFolder(string unitName, string folderName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DelFolder", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DelFolder(unitName, folderName);
        }
        
        /// <summary>
        /// A tag sits under a unit and a folder, so the tag calls take both names before the tag's
        /// own name or parameters.
        /// </summary>
        public virtual bool AddTag(string unitName, string folderName, string parmStr) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddTag", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AddTag(unitName, folderName, parmStr);
        }
        
        public virtual bool DelTag(string unitName, string folderName, string tagName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DelTag", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DelTag(unitName, folderName, tagName);
        }
        
        /// <summary>
        /// tagPaths is passed as a VARIANT, and the control fills values and results through the
        /// ref parameters. count is passed unchanged alongside tagPaths, so callers must keep the
        /// two consistent.
        /// </summary>
        public virtual bool ReadVals(int count, object tagPaths, ref object values, ref object results) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadVals", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ReadVals(count, tagPaths, ref values, ref results);
        }
        
        /// <summary>
        /// Per-tag outcomes come back through results. The bool return is the overall result of the
        /// call.
        /// </summary>
        public virtual bool WriteVals(int count, object tagPaths, object values, ref object results) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WriteVals", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // values is passed by value here, unlike in ReadVals where it is ref. Only results
            // comes back to the caller.
            return this.ocx.WriteVals(count, tagPaths, values, ref results);
        }
        
        /// <summary>
        /// Two optional arguments are left out here, so both slots must be filled with
        /// Missing.Value and the array length must stay at 2.
        /// </summary>
        public virtual bool AliveTest() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AliveTest", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Slot 0 is unitName and slot 1 is folderName, in the same order as the two-argument
            // overload.
            object[] paramsArray4 = new object[2];
            paramsArray4[0] = System.Reflection.Missing.Value;
            paramsArray4[1] = System.Reflection.Missing.Value;
            System.Type targetType4 = typeof(FAENGINELib6._DFAEngine);
            // This name lookup needs the interface to declare a single AliveTest.
            System.Reflection.MethodInfo method4 = targetType4.GetMethod("AliveTest");
            // An exception from the control comes back as TargetInvocationException, and its
            // InnerException holds the COM error.
            return ((bool)(method4.Invoke(ocx, paramsArray4)));
        }
        
        public virtual bool AliveTest(object unitName, object folderName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AliveTest", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Either argument may be Missing.Value on its own, for example a unit name with
            // folderName left out.
            return this.ocx.AliveTest(unitName, folderName);
        }
        
        /// <summary>
        /// This leaves out both optional arguments, in the same way as AliveTest.
        /// </summary>
        public virtual bool ReadRefresh() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadRefresh", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray5 = new object[2];
            paramsArray5[0] = System.Reflection.Missing.Value;
            paramsArray5[1] = System.Reflection.Missing.Value;
            System.Type targetType5 = typeof(FAENGINELib6._DFAEngine);
            // ReadRefresh is looked up by name, with the same single-declaration requirement as
            // AliveTest.
            System.Reflection.MethodInfo method5 = targetType5.GetMethod("ReadRefresh");
            return ((bool)(method5.Invoke(ocx, paramsArray5)));
        }
        
        public virtual bool ReadRefresh(object unitName, object folderName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadRefresh", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ReadRefresh(unitName, folderName);
        }
        
        /// <summary>
        /// This leaves out both optional arguments, in the same way as AliveTest.
        /// </summary>
        public virtual bool WriteRefresh() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WriteRefresh", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray6 = new object[2];
            paramsArray6[0] = System.Reflection.Missing.Value;
            paramsArray6[1] = System.Reflection.Missing.Value;
            System.Type targetType6 = typeof(FAENGINELib6._DFAEngine);
            // WriteRefresh is looked up by name like the other parameterless overloads, with both
            // slots missing.
            System.Reflection.MethodInfo method6 = targetType6.GetMethod("WriteRefresh");
            return ((bool)(method6.Invoke(ocx, paramsArray6)));
        }
        
        public virtual bool WriteRefresh(object unitName, object folderName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WriteRefresh", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.WriteRefresh(unitName, folderName);
        }
        
        /// <summary>
        /// This leaves out the optional unitName in the same way as the parameterless Connect.
        /// </summary>
        public virtual bool StartUpdate() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StartUpdate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray7 = new object[1];
            paramsArray7[0] = System.Reflection.Missing.Value;
            System.Type targetType7 = typeof(FAENGINELib6._DFAEngine);
            // StartUpdate is found by name with its one slot left missing, as in Connect.
            System.Reflection.MethodInfo method7 = targetType7.GetMethod("StartUpdate");
            return ((bool)(method7.Invoke(ocx, paramsArray7)));
        }
        
        public virtual bool StartUpdate(object unitName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StartUpdate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.StartUpdate(unitName);
        }
        
        /// <summary>
        /// This leaves out the optional unitName in the same way as the parameterless Connect.
        /// </summary>
        public virtual bool StopUpdate() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StopUpdate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray8 = new object[1];
            paramsArray8[0] = System.Reflection.Missing.Value;
            System.Type targetType8 = typeof(FAENGINELib6._DFAEngine);
            // StopUpdate mirrors StartUpdate, with one missing slot and a bool unboxed from the
            // reflected result.
            System.Reflection.MethodInfo method8 = targetType8.GetMethod("StopUpdate");
            return ((bool)(method8.Invoke(ocx, paramsArray8)));
        }
        
        public virtual bool StopUpdate(object unitName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StopUpdate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.StopUpdate(unitName);
        }
        
        public virtual int GetFolderCount(string unitName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFolderCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The count is read live from the control. After AddFolder or DelFolder, read it again
            // before enumerating.
            return this.ocx.GetFolderCount(unitName);
        }
        
        /// <summary>
        /// The folder is chosen by index. Pair it with GetFolderCount when enumerating.
        /// </summary>
        public virtual string GetFolderName(string unitName, int folderId) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFolderName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // folderId is passed unchecked, so rejecting an index outside the count is up to the
            // control.
            return this.ocx.GetFolderName(unitName, folderId);
        }
        
        /// <summary>
        /// Here the folder is chosen by name, not by index. When enumerating, get the name from
        /// GetFolderName first.
        /// </summary>
        public virtual string GetFolderParam(string unitName, string folderName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFolderParam", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetFolderParam(unitName, folderName);
        }
        
        public virtual int GetUnitCount() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetUnitCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The count is read live, so a value taken before AddUnit or DelUnit is outdated
            // afterwards.
            return this.ocx.GetUnitCount();
        }
        
        /// <summary>
        /// The unit is chosen by index. Pair it with GetUnitCount when enumerating.
        /// </summary>
        public virtual string GetUnitName(int unitId) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetUnitName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // unitId is not range-checked here.
            return this.ocx.GetUnitName(unitId);
        }
        
        /// <summary>
        /// The unit is chosen by name. GetUnitName turns an index into that name.
        /// </summary>
        public virtual string GetUnitParam(string unitName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetUnitParam", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetUnitParam(unitName);
        }
        
        public virtual double GetUnitState(string unitName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetUnitState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The control's int result widens to double, the type this wrapper exposes.
            return this.ocx.GetUnitState(unitName);
        }
        
        public virtual int GetTagCount(string unitName, string folderName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTagCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The count covers one unit and folder only. Counts from other folders say nothing
            // about this one.
            return this.ocx.GetTagCount(unitName, folderName);
        }
        
        /// <summary>
        /// The tag is chosen by index. Pair it with GetTagCount for the same unit and folder.
        /// </summary>
        public virtual string GetTagName(string unitName, string folderName, int tagId) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTagName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetTagName(unitName, folderName, tagId);
        }
        
        public virtual string GetTagParam(string unitName, string folderName, string tagName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTagParam", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetTagParam(unitName, folderName, tagName);
        }
        
        public virtual object GetVal(string tagPath) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // GetVal gives no success flag. ReadVal, by contrast, returns bool and hands the value
            // back through ref.
            return this.ocx.GetVal(tagPath);
        }
        
        /// <summary>
        /// SetVal returns a bool like WriteVal. set_Value takes the same arguments but returns
        /// nothing.
        /// </summary>
        public virtual bool SetVal(string tagPath, object value) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetVal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetVal(tagPath, value);
        }
        
        public virtual string GetTagAddress(string unitName, string folderName, string tagName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTagAddress", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetTagAddress(unitName, folderName, tagName);
        }
        
        public virtual bool IsLicensed() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsLicensed", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The result is read from the control on each call, and the wrapper stores no licence
            // state.
            return this.ocx.IsLicensed();
        }
        
        public virtual void AboutBox() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // AxHost can also reach this method through the delegate registered in the
            // constructor, so a designer request made before attachment ends in the exception
            // above.
            this.ocx.AboutBox();
        }
        
        /// <summary>
        /// This connects the control's event interface to the multicaster, which forwards to the
        /// RaiseOn methods. Any failure is swallowed, so the control still works but none of the
        /// events will fire.
        /// </summary>
        protected override void CreateSink() {
            // Both steps are inside one try, so an exception from either step skips the rest and
            // leaves the fields as far as they got.
            try {
                // The multicaster is created first. If the cookie step then fails, the multicaster
                // stays assigned but is not connected to the control.
                eventMulticaster = new AxEngEventMulticaster(this);
                // The cookie constructor finds the connection point for _DFAEngineEvents on ocx,
                // advises the multicaster and throws on failure. It needs ocx to be set, so
                // CreateSink must run after ocx is assigned.
                cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(FAENGINELib6._DFAEngineEvents));
            }
            catch (System.Exception) {
            }
        }
        
        /// <summary>
        /// If CreateSink failed, cookie is null. The resulting exception is absorbed here, so
        /// teardown goes on.
        /// </summary>
        protected override void DetachSink() {
            try {
                // Disconnect ends the connection made in CreateSink. The field is not cleared, so
                // cookie still refers to the disconnected object afterwards.
                cookie.Disconnect();
            }
            catch (System.Exception) {
            }
        }
        
        /// <summary>
        /// A failed cast is swallowed and leaves ocx null. After that, every member throws
        /// InvalidActiveXStateException rather than failing here.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                // The cast runs a COM QueryInterface for _DFAEngine on the object that GetOcx
                // returns. An InvalidCastException means the object lacks that interface, and the
                // catch swallows it.
                ocx = ((FAENGINELib6._DFAEngine)(this.GetOcx()));
            }
            catch (System.Exception) {
            }
        }
        
        /// <summary>
        /// Mono's AxHost hosts no ActiveX control, so there the control is created here, runs
        /// windowless, and its events are joined through its connection point, as
        /// ConnectionPointCookie does on Windows.
        /// </summary>
        protected override void CreateHandle() {
            // Mono is detected by whether the Mono.Runtime type can be loaded. On other runtimes
            // Type.GetType returns null, and the normal AxHost handle path runs.
            if ((System.Type.GetType("Mono.Runtime") == null)) {
                // On this path AxHost creates the ActiveX control itself and calls the
                // AttachInterfaces override below.
                base.CreateHandle();
                // The return keeps the Mono-only code below from running on this path.
                return;
            }
            // The guard on ocx makes a second CreateHandle, such as after the handle is recreated,
            // reuse the existing control instead of creating and advising another one.
            if ((ocx == null)) {
                // Creating the coclass directly takes the place of GetOcx and AttachInterfaces,
                // and base.CreateHandle is never called on this path.
                ocx = new FAENGINELib6.Eng();
                // CreateSink needs ocx to be set, so it comes after the line above. It also builds
                // the multicaster that Advise uses below, and its own cookie attempt may fail and
                // be swallowed.
                CreateSink();
                // The interface ID comes from the Guid attribute on the events interface type, so
                // it matches the interface CreateSink asked for.
                System.Guid riid = typeof(FAENGINELib6._DFAEngineEvents).GUID;
                System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint;
                ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(ocx)).FindConnectionPoint(ref riid, out connectionPoint);
                // The advise cookie is kept only in this local.
                int adviseCookie;
                // From here on, the control calls the multicaster as its event sink, and events
                // reach the RaiseOn methods as they do on Windows.
                connectionPoint.Advise(eventMulticaster, out adviseCookie);
            }
        }
        
        /// <summary>
        /// This is called by the multicaster when the control fires the event. Sender and event
        /// arguments are passed through unchanged, and nothing happens when there are no
        /// subscribers.
        /// </summary>
        internal void RaiseOnEndAccessTimeLog(object sender, _DFAEngineEvents_EndAccessTimeLogEvent e) {
            // Handlers run in subscription order on the thread that calls this method. If one
            // throws, the ones after it do not run and the exception propagates to the caller.
            if ((this.EndAccessTimeLogEvent != null)) {
                this.EndAccessTimeLogEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Every handler receives the same sender and e objects, one handler after another.
        /// </summary>
        internal void RaiseOnValueChanged(object sender, _DFAEngineEvents_ValueChangedEvent e) {
            if ((this.ValueChangedEvent != null)) {
                this.ValueChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The delegate is read from the field at call time, so handlers added or removed before
        /// this moment are respected. Changes made during the call apply from the next raise.
        /// </summary>
        internal void RaiseOnErrorOccured(object sender, _DFAEngineEvents_ErrorOccuredEvent e) {
            if ((this.ErrorOccuredEvent != null)) {
                this.ErrorOccuredEvent(sender, e);
            }
        }
        
        /// <summary>
        /// A handler that throws here stops the rest of the list, as in RaiseOnEndAccessTimeLog.
        /// </summary>
        internal void RaiseOnValueStateChanged(object sender, _DFAEngineEvents_ValueStateChangedEvent e) {
            if ((this.ValueStateChangedEvent != null)) {
                this.ValueStateChangedEvent(sender, e);
            }
        }
        
        internal void RaiseOnValueOverLimit(object sender, _DFAEngineEvents_ValueOverLimitEvent e) {
            if ((this.ValueOverLimitEvent != null)) {
                this.ValueOverLimitEvent(sender, e);
            }
        }
        
        /// <summary>
        /// With no subscribers the field is null, and this method returns at once without invoking
        /// anything.
        /// </summary>
        internal void RaiseOnValueRapidChanged(object sender, _DFAEngineEvents_ValueRapidChangedEvent e) {
            if ((this.ValueRapidChangedEvent != null)) {
                this.ValueRapidChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Handlers are invoked synchronously, so this method returns only after all of them have
        /// run.
        /// </summary>
        internal void RaiseOnValueInitialize(object sender, _DFAEngineEvents_ValueInitializeEvent e) {
            if ((this.ValueInitializeEvent != null)) {
                this.ValueInitializeEvent(sender, e);
            }
        }
        
        /// <summary>
        /// This method is raised only from outside this class, because nothing here calls it.
        /// </summary>
        internal void RaiseOnValueRefresh(object sender, _DFAEngineEvents_ValueRefreshEvent e) {
            if ((this.ValueRefreshEvent != null)) {
                this.ValueRefreshEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Invocation is synchronous, so a slow handler delays the return to whoever called this
        /// method.
        /// </summary>
        internal void RaiseOnValueBitOn(object sender, _DFAEngineEvents_ValueBitOnEvent e) {
            if ((this.ValueBitOnEvent != null)) {
                this.ValueBitOnEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The null test and the invocation mirror RaiseOnValueBitOn.
        /// </summary>
        internal void RaiseOnValueBitOff(object sender, _DFAEngineEvents_ValueBitOffEvent e) {
            if ((this.ValueBitOffEvent != null)) {
                this.ValueBitOffEvent(sender, e);
            }
        }
        
        /// <summary>
        /// This is the last raise method. A new event needs one like it, plus its backing field and
        /// event accessors.
        /// </summary>
        internal void RaiseOnStateChanged(object sender, _DFAEngineEvents_StateChangedEvent e) {
            if ((this.StateChangedEvent != null)) {
                this.StateChangedEvent(sender, e);
            }
        }
    }
}
