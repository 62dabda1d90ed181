/*
 * Declares the application class. Every lifecycle handler, and the InitializeComponent its
 * constructor calls, has an empty body, so the class adds no behaviour of its own.
 */
namespace ASPXpandSharp {
	using System;
	using System.Web;
	using System.Web.SessionState;
	
	/// <summary>
	/// ASP.NET binds the Application_ and Session_ handlers by their names, so a renamed handler is
	/// no longer called and no error is raised.
	/// </summary>
	public class Global : System.Web.HttpApplication {
		public Global() {
			InitializeComponent();
		}
		
		protected void Application_Start(Object sender, EventArgs e) {
		}
	
		protected void Session_Start(Object sender, EventArgs e) {
		}
 
		protected void Application_BeginRequest(Object sender, EventArgs e) {
		}

		protected void Application_EndRequest(Object sender, EventArgs e) {
		}

		protected void Application_AuthenticateRequest(Object sender, EventArgs e) {
		}
		
		protected void Application_Error(Object sender, EventArgs e) {
		}

		protected void Session_End(Object sender, EventArgs e) {
		}

		protected void Application_End(Object sender, EventArgs e) {

		}
		
		private void InitializeComponent() {    
		}
	}
}
