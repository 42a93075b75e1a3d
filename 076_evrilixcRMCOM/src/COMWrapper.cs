using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Reflection;
using System.Diagnostics;

namespace evrilix.cRM.COM
{
  /// <summary>
  /// A wrapper class for the COM-interface DialogForm used in the CheckValue Script Event 
  /// </summary>

	public class DialogForm : IDisposable
	{
    ///<summary>Delegate used in a handler callback in C#</summary>
    public delegate void DialogFormFctEventHandler();
    ///<summary>Delegate used in a handler callback in C#</summary>
    public delegate void DialogFormTimerEventHandler();

    /// <summary>
    /// Late-bound COM object; every member below reaches it through reflection, so a misspelled
    /// member name fails only at run time.
    /// </summary>
    private object dialogForm;
    /// <summary>
    /// Holds the COM reference for release on Dispose; the class of that object is not shown here,
    /// so nothing is assumed about how it releases.
    /// </summary>
    private Finalizer finalizer;
    private System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint;
    /// <summary>
    /// Cookie returned by Advise; Dispose must pass the same value to Unadvise to detach the sink.
    /// </summary>
    private	int sinkCookie;
    /// <summary>
    /// Created eagerly, so the null check before wiring its events is always true.
    /// </summary>
    private DialogFormEvents sink = new DialogFormEvents();

    // Event handler lists
    private Dictionary<string, List<DialogFormFctEventHandler>> eventFctHandlers = new Dictionary<string, List<DialogFormFctEventHandler>>();
    /// <summary>
    /// Keyed by timer name as passed to AddTimer; several handlers per name are kept in the order
    /// they were bound.
    /// </summary>
    private Dictionary<string, List<DialogFormTimerEventHandler>> eventTimerHandlers = new Dictionary<string, List<DialogFormTimerEventHandler>>();

    /// <summary>
    /// Throws ArgumentNullException on a null object; the message text is passed as the parameter
    /// name.
    /// </summary>
    public DialogForm(object dialogForm)
    {
      if (dialogForm == null)
      {
        throw new ArgumentNullException("Unable to create COM instance for dialog form");
      }
      
      this.dialogForm = dialogForm;
      finalizer = new Finalizer(this.dialogForm);

      // Event plumbing:
      System.Runtime.InteropServices.ComTypes.IConnectionPointContainer ipoints = this.dialogForm as System.Runtime.InteropServices.ComTypes.IConnectionPointContainer;
      // Must match the event interface of the COM class, otherwise FindConnectionPoint finds
      // nothing and no dialog event ever reaches the handlers.
      Guid riid = new System.Guid("BFADB1E0-FEEE-492E-B1DA-F5749AE96BD0");  // InterfaceID for DialogFormEvents
      ipoints.FindConnectionPoint(ref riid, out connectionPoint);
      if (connectionPoint != null)
      {
        try
        {
          // Advise is only attempted when a connection point was found; a failure is rethrown with
          // the original exception kept as inner.
          connectionPoint.Advise(sink, out sinkCookie);
        }
        catch (COMException ex)
        {
          throw new COMException("Cannot connect event sink to COM object (not registered?)", ex);
        }
      }

      if (sink != null)
      {
        // Sink events are routed to the name-keyed dictionaries, so handlers bound later are still
        // reached without re-subscribing.
        sink.ExecuteFctEvent += new DialogFormEvents.ExecuteFctEventHandler(ExecuteFct);
        sink.TimerEventEvent += new DialogFormEvents.TimerEventEventHandler(TimerEvent);
      }

      // Registers the wrapper in a shared list, which keeps it reachable until that list lets it
      // go.
      ObjectRefList.Instance.Add(this);
      Trace.WriteLine(">>>>>>>>>>> Creating DialogForm!");
    }

    public string DialogTitle
    {
      get
      {
        var result = this.dialogForm.GetType().InvokeMember("DialogTitle", BindingFlags.GetProperty, null, this.dialogForm, null);
        return result.ToString();
      }
      set {
        object[] args = new object[] { value };
        this.dialogForm.GetType().InvokeMember("DialogTitle", BindingFlags.SetProperty, null, this.dialogForm, args);
      }
    }

    public string DLIPath
    {
      get
      {
        var result = this.dialogForm.GetType().InvokeMember("DLIPath", BindingFlags.GetProperty, null, this.dialogForm, null);
        return result.ToString();
      }
      set
      {
        object[] args = new object[] { value };
        this.dialogForm.GetType().InvokeMember("DLIPath", BindingFlags.SetProperty, null, this.dialogForm, args);
      }
    }

    public string IconPath
    {
      get
      {
        var result = this.dialogForm.GetType().InvokeMember("IconPath", BindingFlags.GetProperty, null, this.dialogForm, null);
        return result.ToString();
      }
      set
      {
        object[] args = new object[] { value };
        this.dialogForm.GetType().InvokeMember("IconPath", BindingFlags.SetProperty, null, this.dialogForm, args);
      }
    }

    public Int16 HeightInPixel
    {
      get
      {
        var result = this.dialogForm.GetType().InvokeMember("HeightInPixel", BindingFlags.GetProperty, null, this.dialogForm, null);
        // The COM value is read through its string form; a value outside Int16 range
        // (-32768..32767) makes Parse throw OverflowException.
        return Int16.Parse(result.ToString());
      }
      set
      {
        object[] args = new object[] { value };
        this.dialogForm.GetType().InvokeMember("HeightInPixel", BindingFlags.SetProperty, null, this.dialogForm, args);
      }
    }

    public bool Sizable
    {
      get
      {
        var result = this.dialogForm.GetType().InvokeMember("Sizable", BindingFlags.GetProperty, null, this.dialogForm, null);
        // Any value whose text is neither "0" nor "False" counts as true, so both "1" and "True" give true.
        return !result.ToString().Equals("0") && !result.ToString().Equals("False", StringComparison.OrdinalIgnoreCase);
      }
      set
      {
        object[] args = new object[] { value };
        this.dialogForm.GetType().InvokeMember("Sizable", BindingFlags.SetProperty, null, this.dialogForm, args);
      }
    }

    public bool SizeToContent
    {
      get
      {
        var result = this.dialogForm.GetType().InvokeMember("SizeToContent", BindingFlags.GetProperty, null, this.dialogForm, null);
        return !result.ToString().Equals("0") && !result.ToString().Equals("False", StringComparison.OrdinalIgnoreCase);
      }
      set
      {
        object[] args = new object[] { value };
        this.dialogForm.GetType().InvokeMember("SizeToContent", BindingFlags.SetProperty, null, this.dialogForm, args);
      }
    }

    public Int16 WidthInPixel
    {
      get
      {
        var result = this.dialogForm.GetType().InvokeMember("WidthInPixel", BindingFlags.GetProperty, null, this.dialogForm, null);
        return Int16.Parse(result.ToString());
      }
      set
      {
        object[] args = new object[] { value };
        this.dialogForm.GetType().InvokeMember("WidthInPixel", BindingFlags.SetProperty, null, this.dialogForm, args);
      }
    }
		///<summary>
    ///Adds a Timer to the Dialog, which triggers an event periodically. The turn-over is set in seconds. 
    ///In C#, this event is bindable using the timerName and an event handler delegate, like the other dialog events.
    ///Triggers an event when the given time in seconds is over.
    ///</summary>
    ///<param name="timerName">Name of the timer, the event can bind to. </param>
    ///<param name="seconds">Seconds, before the event should be triggered. </param>
    ///<returns>None.</returns>

    public void AddTimer(string timerName, Int64 seconds)
    {
      object[] args = new object[] { timerName, seconds };
      // seconds is boxed as Int64, so the COM side receives a 64-bit integer.
      this.dialogForm.GetType().InvokeMember("AddTimer", BindingFlags.InvokeMethod, null, this.dialogForm, args);
    }

    		///<summary>
    ///Binds a delegate of the running cRm script to the executable dialog field. 
    ///Enables its cRM-dialog with the field name and the event handler delegate. 
    ///</summary>
    ///<param name="name">Name of the field used in cRM dialog. </param>
    ///<param name="fctEventHandler">The script callback function in C# (usually a lambda expression), which should be triggered. </param>
    ///<returns>None.</returns>

    public void BindFctHandler(string name, DialogFormFctEventHandler fctEventHandler)
    {
      // Binding the same delegate twice adds it twice, and it then runs twice per event.
      if (eventFctHandlers.ContainsKey(name))
      {
        eventFctHandlers[name].Add(fctEventHandler);
      }
      else
      {
        eventFctHandlers.Add(name, new List<DialogFormFctEventHandler> { fctEventHandler });
      }
    }

    		///<summary>
    ///Binds a delegate of the running cRm script to the executable dialog field, which gets triggered periodically.
    ///Enables its cRM-dialog with the field name and the event handler delegate. 
    ///</summary>
    ///<param name="name">Name of the field used in cRM dialog. </param>
    ///<param name="timerEventHandler">The script callback function in C# (usually a lambda expression), which should be triggered. </param>
    ///<returns>None.</returns>

    public void BindTimerHandler(string name, DialogFormTimerEventHandler timerEventHandler)
    {
      if (eventTimerHandlers.ContainsKey(name))
      {
        eventTimerHandlers[name].Add(timerEventHandler);
      }
      else
      {
        eventTimerHandlers.Add(name, new List<DialogFormTimerEventHandler> { timerEventHandler });
      }
    }

    /// <summary>
    /// Runs every handler bound to the field name in bind order; an unknown name is ignored, and an
    /// exception in one handler stops the rest.
    /// </summary>
    private void ExecuteFct(string name)
    {
      // The empty list is discarded, since TryGetValue overwrites the variable in every case.
      List<DialogFormFctEventHandler> eventHandlerList = new List<DialogFormFctEventHandler>();
      if (eventFctHandlers.TryGetValue(name, out eventHandlerList))
      {
        foreach(var fctEvent in eventHandlerList)
        {
          fctEvent();
        }
      }
    }

    /// <summary>
    /// Same dispatch as ExecuteFct, but over the timer handlers.
    /// </summary>
    private void TimerEvent(string name)
    {
      List<DialogFormTimerEventHandler> eventHandlerList = new List<DialogFormTimerEventHandler>();
      if (eventTimerHandlers.TryGetValue(name, out eventHandlerList))
      {
        foreach (var fctEvent in eventHandlerList)
        {
          fctEvent();
        }
      }
    }
    		///<summary>
    ///Destroys the cRM-dialog. 
    ///Sets the dialog/script result back to the parent application, in case its executed in a non-blocking mode. 
    ///Returns nothing. </summary>
    ///<param> None.</param>
    ///<returns> None. </returns>

    public void Close()
    {
      var result = this.dialogForm.GetType().InvokeMember("Close", BindingFlags.InvokeMethod, null, this.dialogForm, null);
    }

    ///<summary>
    ///Defines the dropdown or combobox items for each specified field. The separator character is defined in the charSeparator dialog property and is used here.
    ///Returns the number of dropdown entries after adding the new entry.
    ///</summary>
    ///<param name="fieldName">The field, which should contain the entries of the comboboxItems list.</param>
    ///<param name="comboboxItems">A char separated list of items. </param>
    ///<returns>The number of dropdown entries. </returns>

    public Int64 DefineComboboxItems(string fieldName, string comboboxItems)
    {
      object[] args = new object[] { fieldName, comboboxItems };
      var result = this.dialogForm.GetType().InvokeMember("DefineComboboxItems", BindingFlags.InvokeMethod, null, this.dialogForm, args);
      // The COM result is round-tripped through text, so a non-numeric reply throws
      // FormatException.
      return Int64.Parse(result.ToString());
    }

    ///<summary>
    ///Defines a field of the dialog as extra function, which can trigger an event when it's clicked. The function will appear as a un-editable 
    ///surface in the dialog. Cause close determines, whether the click also closes the dialog with the defined retVal. Callback 
    /// is currently not availably and the default is false.
    ///</summary>
    ///<param name="name">Name of the field. </param>
    ///<param name="tooltip">Tooltip text. </param>
    ///<param name="causeCloseDialog">If set, sets the handling, to close the dialog. </param>
    ///<param name="causeCallback">If true, sets the handling, to realize a callback after the dialog is closed.  </param>
    ///<param name="retValOnClose">Sets the return value, which will set the return value of the execution. </param>
    ///<returns>None. </returns>

    public void DefineFct(string name, string tooltip, bool causeCloseDialog, bool causeCallback, Int64 retValOnClose)
    {
      object[] args = new object[] { name, tooltip, causeCloseDialog, causeCallback, retValOnClose };
      var result = this.dialogForm.GetType().InvokeMember("DefineFct", BindingFlags.InvokeMethod, null, this.dialogForm, args);
    }
    ///<summary>
    ///Starts the definition process explicitly. Is automatically called, when calling DefineFct for the first time. 
    /// So usually there is no need to call this function on your own. 
    ///</summary>
    ///<param>None.</param>
    ///<returns>None.</returns>

    public void  DefineFctStart()
    {
      this.dialogForm.GetType().InvokeMember("DefineFctStart", BindingFlags.InvokeMethod, null, this.dialogForm, null);
    }

    		///<summary>
    ///Defines a variable in the cRM-dialog and applies the corresponding value, depending on the type. The field is specified with its name string. The length, precision and the default value are optional. 
    ///</summary>
    ///<param name="name">Name of the variable, also shown in the field label. </param>
    ///<param name="id">Id of the variable. Currently not used, but should be unique and should correspond with the variable id</param>
    ///<param name="type">One of qcrmScriptIf_Const string with the same type_*** name. Determines the resulting field in the execution dialog. </param>
    ///<param name="length">Describes the maximum allowed length in characters of the variable. </param>
    ///<param name="precision">Describes the precision for numeric variables. </param>
    ///<param name="defaultValue">Initial value (as a string, also for numeric types) for the given variable. Must Not be null for successful dialog creation.</param>
    ///<returns>None. </returns>

    public void DefineVariable(string name, Int64 id, string type, Int64 length, Int64 precision, string defaultValue)
    {
      object[] args = new object[] { name, id, type, length, precision, defaultValue };
      this.dialogForm.GetType().InvokeMember("DefineVariable", BindingFlags.InvokeMethod, null, this.dialogForm, args);
    }
    		///<summary>
    ///Starts the definition process explicitly. Is automatically called, when calling DefineVariable for the first time. 
    ///So usually there is no need to call this function on your own. </summary>
    ///<param>None.</param>
    ///<returns>None.</returns>

    public void DefineVariableStart()
    {
      this.dialogForm.GetType().InvokeMember("DefineVariableStart", BindingFlags.InvokeMethod, null, this.dialogForm, null);
    }

    		///<summary>
    ///Gets the contents of the specified field on the dialog. Contents is given as a string.
    ///Depending on the variable type given in DefineVariable (type_Char, type_Integer, type_Numeric)
    ///the contents must be parsed into a number. Also, for boolean values, the contents value must be 
    ///checked for "0" or "1". Returns the contents of the field, and an error code if something went wrong. 
    ///</summary>
    ///<param name="name">Name of the field which shows the given value. </param>
    ///<param name="contents">Out-Parameter. The contents value of the variable field. Must not be set from the caller side. </param>
    ///<returns>Error Code. Returns cRmScriptError_Ok, if successful, otherwise returns errors corresponding to the cRmScriptError_* constants. </returns>

    public Int64 GetVariableContents(string name, ref string contents)
    {
      // args[1] is passed by reference; the COM call writes the field value back into the array
      // slot, not into contents.
      object[] args = new object[] { name, contents };
      ParameterModifier mod = new ParameterModifier(2);
      // Marks the second argument as by-ref, so the late-bound call copies the new value back into
      // args[1].
      mod[1] = true;
      var paraMod = new ParameterModifier[] { mod };
      var result = this.dialogForm.GetType().InvokeMember("GetVariableContents", BindingFlags.InvokeMethod, null, this.dialogForm, args, paraMod, null, null);
      // Throws NullReferenceException if the COM side leaves the slot null.
      contents = args[1].ToString();
      return Int64.Parse(result.ToString());
    }

    ///<summary>
    ///Gets the contents of the specified field on the dialog. Contents is given as the variant of the field type.
    ///For the field types, see the TYPE_* constants.
    ///Returns the contents of the field, and an error code if something went wrong. 
    ///</summary>
    ///<param name="name">Name of the field which shows the given value. </param>
    ///<param name="contents">Out-Parameter. The contents value of the variable field. Must not be set from the caller side. </param>
    ///<returns>Error Code. Returns cRmScriptError_Ok, if successful, otherwise returns errors corresponding to the cRmScriptError_* constants. </returns>

    public Int64 GetVariableContentsVariant(string name, ref object contents)
    {
      object[] args = new object[] { name, contents };
      ParameterModifier mod = new ParameterModifier(2);
      mod[1] = true;
      var paraMod = new ParameterModifier[] { mod };
      var result = this.dialogForm.GetType().InvokeMember("GetVariableContentsVariant", BindingFlags.InvokeMethod, null, this.dialogForm, args, paraMod, null, null);
      // Returned as it stands, without string conversion, so the caller gets the variant of the
      // field type.
      contents = args[1];
      return Int64.Parse(result.ToString());
    }

    ///<summary>
    ///Resizes the dialog to before it was shown. All defined handlers are left as they are. 
    ///</summary>
    ///<param>None.</param>
    ///<returns>None.</returns>

    public void Layout()
    {
      this.dialogForm.GetType().InvokeMember("Layout", BindingFlags.InvokeMethod, null, this.dialogForm, null);
	  }

    ///<summary>
    ///Sets the focus on the field with the given name.
    ///Returns an error code of cRmScriptError_Ok when successful, cRmScriptError_UnknownName otherwise. 
    ///</summary>
    ///<param name="name">Name of the field. </param>
    ///<param name="selectText">Specifies, wether the existing text should be selected. </param>
    ///<returns>Error Code. Returns cRmScriptError_Ok, if successful, otherwise returns errors corresponding to the cRmScriptError_* constants. </returns>

    public Int64 SetFocusToField(string name, bool selectText)
    {
      object[] args = new object[] { name, selectText };
      var result = this.dialogForm.GetType().InvokeMember("SetFocusToField", BindingFlags.InvokeMethod, null, this.dialogForm, args);
      return Int64.Parse(result.ToString());
    }

    ///<summary>
    ///Sets the current dialog in the foreground. The dialog must be already visible. 
    ///</summary>
    ///<param>None.</param>
    ///<returns>None.</returns>

    public void SetForeground()
    {
      this.dialogForm.GetType().InvokeMember("SetForeground", BindingFlags.InvokeMethod, null, this.dialogForm, null);
    }

    ///<summary>
    ///Sets the contents of the specified field on the dialog. Contents must be given as a string.
    ///Depending on the variable type given in DefineVariable (type_Char, type_Integer, type_Numeric)
    ///the contents must be parsed into a number. Also, for boolean values, the contents value must be 
    ///checked for "0", "1". Returns an error code corresponding to the cRmScriptError_* constants.  </summary>
    ///<param name="name">Name of the field which should be changed. </param>
    ///<param name="contents">The content, which should be assigned to the variable field. Must be a string. </param>
    ///<returns>Error Code. Returns cRmScriptError_Ok, if successful, otherwise returns errors corresponding to the cRmScriptError_* constants. </returns>

    public Int64 SetVariableContents(string name, string contents)
    {
      object[] args = new object[] { name, contents };
      var result = this.dialogForm.GetType().InvokeMember("SetVariableContents", BindingFlags.InvokeMethod, null, this.dialogForm, args);
      return Int64.Parse(result.ToString());
    }

    ///<summary>
    ///Creates the dialog. The executing thread is blocked until the dialog is closed, when a non-blocking window state is not applied. 
    ///Otherwise the dialog executes in its internal GUI thread. 
    ///</summary>
    ///<param>None.</param>
    ///<returns>Returns nothing.</returns>

    public void Show()
    {
      this.dialogForm.GetType().InvokeMember("Show", BindingFlags.InvokeMethod, null, this.dialogForm, null);
    }

    ///<summary>
    ///Do not use this function. Signals for internal use only.
    ///</summary>
    public void Update()
		{
			this.dialogForm.GetType().InvokeMember("Update", BindingFlags.InvokeMethod, null, this.dialogForm, null);
		}

		#region IDisposable Members

		/// <summary>
		/// The finalizer runs the full Dispose, including COM calls, on the finalizer thread.
		/// </summary>
		~DialogForm()
		{
			Dispose();
		}

		/// <summary>
		/// Not guarded against repeat calls for the finalizer; connectionPoint is cleared so
		/// Unadvise happens only once.
		/// </summary>
		public void Dispose()
		{
			Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) cRMApplication!");
			if (this.connectionPoint != null)
			{
				// Detach the sink before releasing the connection point, since Unadvise needs the
				// live interface.
				this.connectionPoint.Unadvise(this.sinkCookie);
				Marshal.ReleaseComObject(this.connectionPoint);
				this.connectionPoint = null;
			}
			if (finalizer != null)
				finalizer.Dispose();
		}
    #endregion
  }
}
