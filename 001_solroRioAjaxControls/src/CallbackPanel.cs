namespace solroRio.AjaxControls {
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.ComponentModel;
	using System.IO;
	using System.Text;
	using System.Reflection;
	using System.Web.UI.HtmlControls;

	/// <summary>
	/// The delegate for request event.
	/// </summary>
	public delegate void RequestEventHandler( object sender , RequestEventArgs e );

	/// <summary>
	/// The request event argument class.
	/// </summary>
	public class RequestEventArgs:EventArgs{
		private string _eventArgument;
		private HtmlTextWriter _responsewriter;

		public RequestEventArgs( string argument , HtmlTextWriter responsewriter ){
			_eventArgument = argument;
			_responsewriter = responsewriter;
		}

		public string Argument{
			get{
				return _eventArgument;
			}
		}

		public HtmlTextWriter ResponseWriter{
			get{
				return _responsewriter;
			}
		}
	}

	/// <summary>
	/// Server control to perform AJAX callback.
	/// </summary>
	[DefaultEventAttribute("Request" )]
	[ToolboxData("<{0}:CallbackPanel runat=\"server\" Width=\"200px\" Height=\"150px\"></{0}:CallbackPanel>")]
	public class CallbackPanel:System.Web.UI.WebControls.Panel{
		private static readonly object EventRequest;
		
		static CallbackPanel() {
			EventRequest = new object();
		}

		public CallbackPanel():base(){
		}

		/// <summary>
		/// The interval in milliseconds to trigger auto callback.
		/// Default is 0 , means no auto callback.
		/// </summary>
		[
		Bindable( true ),
		Category("Callback"),
		DefaultValue(0),
		Description("Interval in milliseconds to trigger auto callback."),
		NotifyParentProperty(true),
		PersistenceMode(System.Web.UI.PersistenceMode.Attribute)
		]
		public int AutoCallbackSpan{
			get{
				object o = ViewState["AutoCallbackSpan"];
				if( o == null ) return 0;
				return (int)o;
			}
			set{
				ViewState["AutoCallbackSpan"] = value;
			}
		}

		/// <summary>
		/// Indicates whether or not response will be cached.
		/// Default is false , means callback will be issued every time.
		/// </summary>
		[
		Bindable( true ),
		Category("Callback"),
		DefaultValue(false),
		Description("Indicates whether to cache callback response."),
		NotifyParentProperty(true),
		PersistenceMode(System.Web.UI.PersistenceMode.Attribute)
		]
		public bool Cached{
			get{
				object o = ViewState["Cached"];
				if( o == null )return false;
				return (bool)o;
			}
			set{
				ViewState["Cached"] = value;
			}
		}

		/// <summary>
		/// Indicates whether to get form elements from client during callback.
		/// Default is true.
		/// </summary>
		[
		Bindable( true ),
		Category("Callback"),
		DefaultValue(true),
		Description("Indicates whether to get form elements from client."),
		NotifyParentProperty(true),
		PersistenceMode(System.Web.UI.PersistenceMode.Attribute)
		]
		public bool SaveState{
			get{
				object o = ViewState["SaveState"];
				if( o == null )return true;
				return (bool)o;
			}
			set{
				ViewState["SaveState"] = value;
			}
		}

		/// <summary>
		/// The HTML to display while user waits for callback response.
		/// Default is empty , means control contents will remain during callback.
		/// </summary>
		[
		Bindable( true ),
		Category("Callback"),
		DefaultValue(""),
		Description("HTML to display while user waits for response."),
		NotifyParentProperty(true),
		PersistenceMode(System.Web.UI.PersistenceMode.Attribute)
		]
		public string LoadingDisplay{
			get{
				object o = ViewState["LoadingDisplay"];
				if( o == null )return "";
				return o.ToString();
			}
			set{
				ViewState["LoadingDisplay"] = value;
			}
		}

		/// <summary>
		/// The list of controls ID to disable during callback.
		/// </summary>
		[
		Bindable( true ),
		Category("Callback"),
		DefaultValue(""),
		Description("The list of controls ID(comma seperated) to disable during callback"),
		NotifyParentProperty(true),
		PersistenceMode(System.Web.UI.PersistenceMode.Attribute)
		]
		public string DiabledList{
			get{
				object o = ViewState["DiabledList"];
				if( o == null )return "";
				return o.ToString();
			}
			set{
				ViewState["DiabledList"] = value;
			}
		}
		
		/// <summary>
		/// Return true if this is callback of CallbackPanel control with the specified client ID.
		/// </summary>
		public bool IsCallbackRequest( string clientID ){
			string clientIDFromPost = Context.Request.Form["acClientID"];
			string postBack = Context.Request.Form["acIsPostBack"];
			if( postBack == null && clientIDFromPost != null && clientID != null && clientIDFromPost.ToLower() == clientID.ToLower())
				return true;
			return false;
		}
	
		/// <summary>
		/// Return true if it's callback request.
		/// </summary>
		public bool IsCallbackRequest(){
			string clientIDFromPost = Context.Request.Form["acClientID"];
			string postBack = Context.Request.Form["acIsPostBack"];
			if( postBack == null && clientIDFromPost != null )
				return true;
			return false;
		}

		/// <summary>
		/// Raise request event.
		/// Called when callback is request.
		/// </summary>
		protected virtual void OnRequest( string argument , HtmlTextWriter responsewriter ){
			if( Events[CallbackPanel.EventRequest] != null ){
				((RequestEventHandler)Events[CallbackPanel.EventRequest])(this , new RequestEventArgs( argument , responsewriter));
			}
		}

		/// <summary>
		/// Register Javascript maniplulating callback during PreRender phase.
		/// </summary>
		protected override void OnPreRender(EventArgs e) {
			base.OnPreRender (e);

			Stream sr = System.Reflection.Assembly.GetExecutingAssembly( ).GetManifestResourceStream ("solroRio.AjaxControls.AjaxCallback.js");
			if( sr != null ){
				string javascript = "";
				sr.Position = 0;
				using( StreamReader r = new StreamReader( sr ) ){
					javascript = r.ReadToEnd();
				}
				javascript = ScriptStart() + javascript + ScriptEnd();
				Page.RegisterClientScriptBlock("AjaxControlScript" , javascript );
			
				MethodInfo mi = typeof(Page).GetMethod( "RegisterPostBackScript"  , BindingFlags.NonPublic | BindingFlags.Instance );
				if( mi != null ){
					object [] args = new object[0];
					mi.Invoke( Page , args );
				}
			}
		}

		/// <summary>
		/// The event issued when this control receive asynchronous callback request.
		/// </summary>
		public event RequestEventHandler Request{
			add{
				Events.AddHandler( CallbackPanel.EventRequest , value );
			}
			remove{
				Events.RemoveHandler( CallbackPanel.EventRequest , value );
			}
		}

		private void Reset(){
			// remove old hidden variable
			System.Web.UI.WebControls.Label lb = null;
			foreach( System.Web.UI.Control c in Controls ){
				if( c.ID == "xUjwpD" ){
					if( c is System.Web.UI.WebControls.Label ){
						lb = (System.Web.UI.WebControls.Label)c;
						break;
					}
					else{
						Controls.Remove(c);
						break;
					}
				}
			}

			// add hidden variable
			if( lb == null ){
				lb = new System.Web.UI.WebControls.Label();
				lb.ID = "xUjwpD";
				lb.Style.Add("font-family" , "Arial" );
				lb.Style.Add("font-size" , "7pt" );
				lb.Style.Add("font-weight" , "normal" );
				lb.Style.Add("color" , "Gray" );
				Controls.AddAt( 0 , lb );
			}
			lb.Text = "AJAX-Controls.NET Evaluation Version";
		}		
		
		/// <summary>
		/// Render logic.
		/// </summary>
		protected override void Render(HtmlTextWriter writer) {
			Reset();
			if( IsCallbackRequest(ClientID) ){
				RenderCallback();
			}
			else{
				RenderBase( writer );
			}
		}

		/// <summary>
		/// Callback request process routine.
		/// It may causes additional memory usage.
		/// </summary>
		private void RenderCallback(){
			StringBuilder sb = new StringBuilder();
			StringWriter sw = new StringWriter(sb);
			HtmlTextWriter tw = new HtmlTextWriter(sw, string.Empty );
			string output = string.Empty;
			try{
				string argument = Context.Request.Form["acEventArgument"];
				OnRequest( argument , tw );

				tw.Flush();
				sw.Flush();
				output = sb.ToString();
				if( output != "" ){
					sb = new StringBuilder();
					sw = new StringWriter(sb);
					tw = new HtmlTextWriter(sw, string.Empty );
				}

				tw.Write("r");

				// render child controls if no output from event handler
				if( output != "" ){
					output =EvaluationBanner()+ output;
					tw.Write(output);
				}
				else{
					foreach( System.Web.UI.Control c in Controls ){
						c.RenderControl(tw);
					}
				}

			}
			catch( Exception e ){
				tw.Flush();
				sw.Flush();
				output = sb.ToString();
				if( output != "" ){
					sb = new StringBuilder();
					sw = new StringWriter(sb);
					tw = new HtmlTextWriter(sw, string.Empty );
				}

				tw.Write("e");
				tw.Write(e.Message);
			}
			tw.Flush();
			sw.Flush();					
			Context.Response.Clear();
			Context.Response.Write(sb.ToString());
			Context.Response.End();
		}

		/// <summary>
		/// Render process routine.
		/// </summary>
		private void RenderBase( HtmlTextWriter output ){
			string clientID = Context.Request.Form["acClientID" ];
			string argument = Context.Request.Form["acEventArgument" ];
			string postBack = Context.Request.Form["acIsPostBack" ];

			if( postBack != null && clientID == ClientID ){
				OnRequest( argument , output );
			}

			base.Render (output);

			RenderClientScript( output , argument );
		}

		/// <summary>
		/// Render client-side script for this control.
		/// </summary>
		private void RenderClientScript( HtmlTextWriter output , string argument ){
			string uniqueFormID = string.Empty;
			string loadingdisplay = string.Empty;
			string diabledlist = string.Empty;
			string thisID = ClientID;

			bool cached = Cached;
			string scached = cached.ToString().ToLower();
			bool save = SaveState;
			string ssave = save.ToString().ToLower();

			if( LoadingDisplay != null && LoadingDisplay.Length > 0 ){
				loadingdisplay = LoadingDisplay;
				loadingdisplay = loadingdisplay.Replace( "'" , "\\'" );
			}

			if( DiabledList != null &&  DiabledList.Length > 0 ){
				diabledlist = DiabledList;
			}
		
			HtmlForm form = GetForm( Page );
			if( form != null )
				uniqueFormID = form.ClientID;
			string s = "{0}new AjaxCallback('{1}','{2}','{3}','{4}',{5},{6}){7}";
			s = string.Format( s , ScriptStart()  , uniqueFormID , thisID , diabledlist, loadingdisplay , scached , ssave , ScriptEnd()  );
			output.Write( s );

			if( AutoCallbackSpan > 0 ){
				s = "{0}window.setInterval(\"DoAjaxCallback('{1}','{2}')\", {3}){4}";
				s = string.Format( s , ScriptStart() , thisID , EncodeNestedScriptString( argument ) , AutoCallbackSpan , ScriptEnd() );
				output.Write( s );
			}
		}

		/// <summary>
		/// Encodes a value for a single-quoted script string that itself sits inside a double-quoted script string.
		/// </summary>
		private static string EncodeNestedScriptString( string value ){
			if( value == null ) return string.Empty;
			StringBuilder sb = new StringBuilder( value.Length );
			foreach( char ch in value ){
				if( ch < 128 && char.IsLetterOrDigit( ch ) )
					sb.Append( ch );
				else
					sb.Append( "\\\\u" ).Append( ((int)ch).ToString( "x4" ) );
			}
			return sb.ToString();
		}

		/// <summary>
		/// Opening of a client-side script block.
		/// </summary>
		private static string ScriptStart(){
			return string.Format( "{0}{1}{2}{3}{4}" , Environment.NewLine , "<script type=\"text/javascript\" language=\"javascript\">" , Environment.NewLine , "<!--" , Environment.NewLine );
		}

		/// <summary>
		/// Closing of a client-side script block.
		/// </summary>
		private static string ScriptEnd(){
			return string.Format( "{0}{1}{2}{3}{4}" , Environment.NewLine , "//-->" , Environment.NewLine , "</script>" , Environment.NewLine );
		}

		/// <summary>
		/// Evaluation notice prepended to callback output.
		/// </summary>
		private string EvaluationBanner(){
			return "<span id=\"xUjwpD\" style=\"font-family:Arial;font-size:7pt;font-weight:normal;color:Gray;\">AJAX-Controls.NET Evaluation Version</span><br>";
		}

		/// <summary>
		/// Get the unique form element that holds this control.
		/// Null returned if can't be found.
		/// </summary>
		private HtmlForm GetForm( System.Web.UI.Control c ){
			foreach( System.Web.UI.Control x in c.Controls ){
				HtmlForm form = x as HtmlForm;
				if( form != null && form.Visible ){
					return form;
				}
				else{
					if( x.HasControls() ){
						form = GetForm( x );
						if( form != null ){
							return form;
						}
					}
				}
			}
			return null;
		}
	}
}
