/*
 * Turns callbacks on the FAENGINELib6._DFAEngineEvents interface into .NET-style events.
 * AxEngEventMulticaster implements that interface, and each of its eleven callback methods packs
 * its raw arguments into the matching argument class and calls the matching RaiseOn method on the
 * AxEng given at construction. The argument classes only hold data: their public fields are set
 * once by their constructors. Each argument class is paired with a delegate type whose second
 * parameter is that class. Data flows from the interface method, into a new argument object, into
 * AxEng.RaiseOn..., with the AxEng itself passed as the sender. The only shared state is the
 * single parent reference.
 */
namespace AxFAENGINELib6 {
    
    /// <summary>
    /// Handlers of this shape receive the AxEng as sender, because the multicaster passes its
    /// parent rather than itself.
    /// </summary>
    public delegate void _DFAEngineEvents_EndAccessTimeLogEventHandler(object sender, _DFAEngineEvents_EndAccessTimeLogEvent e);
    
    public class _DFAEngineEvents_EndAccessTimeLogEvent {
        
        /// <summary>
        /// Stored exactly as received from EndAccessTimeLog; a null or empty name is not rejected.
        /// </summary>
        public string fileName;
        
        public _DFAEngineEvents_EndAccessTimeLogEvent(string fileName) {
            this.fileName = fileName;
        }
    }
    
    public delegate void _DFAEngineEvents_ValueChangedEventHandler(object sender, _DFAEngineEvents_ValueChangedEvent e);
    
    public class _DFAEngineEvents_ValueChangedEvent {
        
        public string tagPath;
        
        /// <summary>
        /// Kept as the object received from the callback; handlers must cast it themselves, since
        /// no conversion or type check happens here.
        /// </summary>
        public object value;
        
        public _DFAEngineEvents_ValueChangedEvent(string tagPath, object value) {
            this.tagPath = tagPath;
            this.value = value;
        }
    }
    
    public delegate void _DFAEngineEvents_ErrorOccuredEventHandler(object sender, _DFAEngineEvents_ErrorOccuredEvent e);
    
    public class _DFAEngineEvents_ErrorOccuredEvent {
        
        /// <summary>
        /// Passed through unchanged from ErrorOccured; this class gives no meaning to any code
        /// value.
        /// </summary>
        public int errCode;
        
        public string errMessage;
        
        public _DFAEngineEvents_ErrorOccuredEvent(int errCode, string errMessage) {
            this.errCode = errCode;
            this.errMessage = errMessage;
        }
    }
    
    public delegate void _DFAEngineEvents_ValueStateChangedEventHandler(object sender, _DFAEngineEvents_ValueStateChangedEvent e);
    
    public class _DFAEngineEvents_ValueStateChangedEvent {
        
        public string tagPath;
        
        /// <summary>
        /// Raw integer from ValueStateChanged; no range check or enum mapping is applied here.
        /// </summary>
        public int state;
        
        public _DFAEngineEvents_ValueStateChangedEvent(string tagPath, int state) {
            this.tagPath = tagPath;
            this.state = state;
        }
    }
    
    public delegate void _DFAEngineEvents_ValueOverLimitEventHandler(object sender, _DFAEngineEvents_ValueOverLimitEvent e);
    
    /// <summary>
    /// Same tag-and-value shape as the ValueChanged argument class, but a distinct type, so a
    /// handler written for one event's delegate cannot be attached to another's.
    /// </summary>
    public class _DFAEngineEvents_ValueOverLimitEvent {
        
        public string tagPath;
        
        public object value;
        
        public _DFAEngineEvents_ValueOverLimitEvent(string tagPath, object value) {
            this.tagPath = tagPath;
            this.value = value;
        }
    }
    
    public delegate void _DFAEngineEvents_ValueRapidChangedEventHandler(object sender, _DFAEngineEvents_ValueRapidChangedEvent e);
    
    public class _DFAEngineEvents_ValueRapidChangedEvent {
        
        public string tagPath;
        
        public object value;
        
        public _DFAEngineEvents_ValueRapidChangedEvent(string tagPath, object value) {
            this.tagPath = tagPath;
            this.value = value;
        }
    }
    
    public delegate void _DFAEngineEvents_ValueInitializeEventHandler(object sender, _DFAEngineEvents_ValueInitializeEvent e);
    
    public class _DFAEngineEvents_ValueInitializeEvent {
        
        public string tagPath;
        
        public object value;
        
        public _DFAEngineEvents_ValueInitializeEvent(string tagPath, object value) {
            this.tagPath = tagPath;
            this.value = value;
        }
    }
    
    public delegate void _DFAEngineEvents_ValueRefreshEventHandler(object sender, _DFAEngineEvents_ValueRefreshEvent e);
    
    public class _DFAEngineEvents_ValueRefreshEvent {
        
        public string tagPath;
        
        public object value;
        
        public _DFAEngineEvents_ValueRefreshEvent(string tagPath, object value) {
            this.tagPath = tagPath;
            this.value = value;
        }
    }
    
    public delegate void _DFAEngineEvents_ValueBitOnEventHandler(object sender, _DFAEngineEvents_ValueBitOnEvent e);
    
    /// <summary>
    /// Like the other tag-and-value classes, value is carried as an object; no bit is tested or
    /// extracted in this class.
    /// </summary>
    public class _DFAEngineEvents_ValueBitOnEvent {
        
        public string tagPath;
        
        public object value;
        
        public _DFAEngineEvents_ValueBitOnEvent(string tagPath, object value) {
            this.tagPath = tagPath;
            this.value = value;
        }
    }
    
    public delegate void _DFAEngineEvents_ValueBitOffEventHandler(object sender, _DFAEngineEvents_ValueBitOffEvent e);
    
    public class _DFAEngineEvents_ValueBitOffEvent {
        
        public string tagPath;
        
        public object value;
        
        public _DFAEngineEvents_ValueBitOffEvent(string tagPath, object value) {
            this.tagPath = tagPath;
            this.value = value;
        }
    }
    
    public delegate void _DFAEngineEvents_StateChangedEventHandler(object sender, _DFAEngineEvents_StateChangedEvent e);
    
    public class _DFAEngineEvents_StateChangedEvent {
        
        /// <summary>
        /// Identified by a unit name rather than a tag path, unlike the Value events; state is
        /// again a raw int passed through unchanged.
        /// </summary>
        public string unitName;
        
        public int state;
        
        public _DFAEngineEvents_StateChangedEvent(string unitName, int state) {
            this.unitName = unitName;
            this.state = state;
        }
    }
    
    /// <summary>
    /// The control's event sink: each method wraps its arguments in the event class and hands
    /// it to the AxEng that owns this multicaster.
    /// </summary>
    public class AxEngEventMulticaster : FAENGINELib6._DFAEngineEvents {
        
        /// <summary>
        /// Set once by the constructor and read by every callback; if it is null, the first
        /// callback throws NullReferenceException before any handler runs.
        /// </summary>
        private AxEng parent;
        
        public AxEngEventMulticaster(AxEng parent) {
            this.parent = parent;
        }
        
        /// <summary>
        /// Virtual, so a subclass can intercept a callback; an override that does not call the base
        /// method stops the event from reaching the parent.
        /// </summary>
        public virtual void EndAccessTimeLog(string fileName) {
            this.parent.RaiseOnEndAccessTimeLog(this.parent, new _DFAEngineEvents_EndAccessTimeLogEvent(fileName));
        }
        
        /// <summary>
        /// Builds a fresh argument object on each call, so a handler never sees values left over
        /// from an earlier change.
        /// </summary>
        public virtual void ValueChanged(string tagPath, object value) {
            this.parent.RaiseOnValueChanged(this.parent, new _DFAEngineEvents_ValueChangedEvent(tagPath, value));
        }
        
        /// <summary>
        /// Nothing here catches exceptions, so one thrown out of the RaiseOn method propagates back
        /// to whoever invoked this interface method.
        /// </summary>
        public virtual void ErrorOccured(int errCode, string errMessage) {
            this.parent.RaiseOnErrorOccured(this.parent, new _DFAEngineEvents_ErrorOccuredEvent(errCode, errMessage));
        }
        
        public virtual void ValueStateChanged(string tagPath, int state) {
            this.parent.RaiseOnValueStateChanged(this.parent, new _DFAEngineEvents_ValueStateChangedEvent(tagPath, state));
        }
        
        public virtual void ValueOverLimit(string tagPath, object value) {
            this.parent.RaiseOnValueOverLimit(this.parent, new _DFAEngineEvents_ValueOverLimitEvent(tagPath, value));
        }
        
        public virtual void ValueRapidChanged(string tagPath, object value) {
            this.parent.RaiseOnValueRapidChanged(this.parent, new _DFAEngineEvents_ValueRapidChangedEvent(tagPath, value));
        }
        
        public virtual void ValueInitialize(string tagPath, object value) {
            this.parent.RaiseOnValueInitialize(this.parent, new _DFAEngineEvents_ValueInitializeEvent(tagPath, value));
        }
        
        public virtual void ValueRefresh(string tagPath, object value) {
            this.parent.RaiseOnValueRefresh(this.parent, new _DFAEngineEvents_ValueRefreshEvent(tagPath, value));
        }
        
        public virtual void ValueBitOn(string tagPath, object value) {
            this.parent.RaiseOnValueBitOn(this.parent, new _DFAEngineEvents_ValueBitOnEvent(tagPath, value));
        }
        
        public virtual void ValueBitOff(string tagPath, object value) {
            this.parent.RaiseOnValueBitOff(this.parent, new _DFAEngineEvents_ValueBitOffEvent(tagPath, value));
        }
        
        /// <summary>
        /// The only callback whose first argument is a unit name rather than a tag path; it is
        /// forwarded like the rest.
        /// </summary>
        public virtual void StateChanged(string unitName, int state) {
            this.parent.RaiseOnStateChanged(this.parent, new _DFAEngineEvents_StateChangedEvent(unitName, state));
        }
    }
}
