/*
 * Shows a small top-most notification window that fades in at the right edge of the primary
 * screen's working area, waits seven seconds, then fades out and disposes itself. A click on the
 * text or on the caption cancels the automatic close, so the window then stays open. The only
 * shared state is closeTimer; each animation timer carries its fade direction in its Tag.
 * ShowWrongVersionMessage builds a version-mismatch message and runs the window on a new STA
 * thread with its own message loop, so the caller returns at once.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Threading;
using System.ComponentModel;
namespace DevExpress.CodedUIExtension {
	[ToolboxItem(false)]
	public class AlertWindow : Form {
		/// <summary>
		/// Stored in each animation timer's Tag so that the single tick handler knows whether to
		/// fade in or fade out.
		/// </summary>
		enum AnimationTimerTag { Showing, Closing }
		System.Windows.Forms.Timer closeTimer;
		string message;
		/// <summary>
		/// Each 30 ms tick moves opacity by 0.05; starting from 0.04, the fade-in needs 19 ticks
		/// (0.04 + 19 × 0.05 ≥ 0.95), about 0.57 s.
		/// </summary>
		const int AnimationTimerInterval = 30;
		const double OpacityInterval = 0.05;
		const string WrongVersionTitle = "Coded UI Extension Version Mismatch";
		const string WrongVersionMessage = "Version {0} of CUIT Extension for DevExpress WinForms Controls does not match version of \"{1}\" assembly used in testing application. Coded UI may not function correctly. Please install version {2} of CUIT Extension for DevExpress WinForms Controls.";
		/// <summary>
		/// Only handlers are wired here; the layout waits for Load because the window's size comes
		/// from the label's measured size.
		/// </summary>
		public AlertWindow(string title, string message) {
			this.message = message;
			this.Text = title;
			Load += new EventHandler(AlertWindow_Load);
			MouseDown += new MouseEventHandler(AlertWindow_MouseDown);
			Shown += new EventHandler(AlertWindow_Shown);
		}
		void AlertWindow_Load(object sender, EventArgs e) {
			this.SuspendLayout();
			this.TopMost = true;
			// Starts almost transparent so the fade-in begun from Shown is visible.
			this.Opacity = 0.04;
			this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
			this.BackColor = Color.FromKnownColor(KnownColor.White);
			int screenWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width;
			int screenHeight = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height;
			Label labelMessage = new Label();
			// The label wraps at 300 px and grows up to 500 px tall, and the client size is then
			// copied from it, so the window fits the text.
			labelMessage.MaximumSize = new Size(300, 500);
			labelMessage.AutoSize = true;
			labelMessage.Text = message;
			// The label fills the client area, so its clicks must cancel the auto-close too.
			labelMessage.MouseDown += this.AlertWindow_MouseDown;
			this.Controls.Add(labelMessage);
			this.ClientSize = labelMessage.Size;
			// The right edge sits flush with the working area and the window is centred
			// vertically; for a 1920×1040 area and a 316×200 window this gives (1604, 420).
			this.Location = new System.Drawing.Point(screenWidth - this.Width, screenHeight / 2 - this.Height / 2);
			this.ResumeLayout();
		}
		void AlertWindow_Shown(object sender, EventArgs e) {
			// The seven-second lifetime counts from when the window is first shown, not from when
			// it is created.
			StartCloseTimer(7000); 
			StartAnimationTimer(AnimationTimerTag.Showing);
		}
		void AlertWindow_MouseDown(object sender, MouseEventArgs e) {
			DisposeCloseTimer();
		}
		/// <summary>
		/// Used once: closeTimer_Tick disposes it on its first tick.
		/// </summary>
		void StartCloseTimer(int lifeTime) {
			closeTimer = new System.Windows.Forms.Timer();
			closeTimer.Tick += new EventHandler(closeTimer_Tick);
			closeTimer.Interval = lifeTime;
			closeTimer.Start();
		}
		/// <summary>
		/// Each call creates a new timer; the fade-in timer disposes itself once it is near full
		/// opacity, and the fade-out timer keeps ticking until it disposes the form.
		/// </summary>
		void StartAnimationTimer(AnimationTimerTag tag) { 
			System.Windows.Forms.Timer showHideTimer = new System.Windows.Forms.Timer();
			showHideTimer.Tick += new EventHandler(animationTimer_Tick);
			showHideTimer.Interval = AnimationTimerInterval;
			showHideTimer.Tag = tag;
			showHideTimer.Start();
		}
		void animationTimer_Tick(object sender, EventArgs e) {
			if((AnimationTimerTag)(sender as System.Windows.Forms.Timer).Tag == AnimationTimerTag.Showing) {
				if(this.Opacity < 0.95) {
					this.Opacity += OpacityInterval;
				} 
				else {
					(sender as System.Windows.Forms.Timer).Dispose();
				}
			}
			else {
				if(Opacity > 0.0) {
					this.Opacity -= OpacityInterval;
				} 
				else {
					this.Dispose();
				}
			}
		}
		/// <summary>
		/// Disposing the close timer first keeps it from firing again, then the fade-out begins.
		/// </summary>
		void closeTimer_Tick(object sender, EventArgs e) {
			DisposeCloseTimer();
			StartAnimationTimer(AnimationTimerTag.Closing);
		}
		/// <summary>
		/// Handles a field that is still null because the window was clicked before Shown, and
		/// handles repeated calls.
		/// </summary>
		void DisposeCloseTimer() {
			if(closeTimer != null)
				closeTimer.Dispose();
		}
		/// <summary>
		/// Clicks on the caption or border raise no MouseDown, so the raw message is checked to
		/// cancel the auto-close as well; it is still passed on so that dragging keeps working.
		/// </summary>
		protected override void WndProc(ref System.Windows.Forms.Message m) {
			const int WM_NCLBUTTONDOWN = 161;
			if(m.Msg == WM_NCLBUTTONDOWN) {
				DisposeCloseTimer();
			} 
			base.WndProc(ref m);
		}
		/// <summary>
		/// Fills {0} with this extension's version, {1} with the assembly name and {2} with that
		/// assembly's version, which the text asks the user to install.
		/// </summary>
		public static string GetWrongVersionMessage(string utilsAssemblyName, Version utilsAssemblyVersion) {
			return string.Format(WrongVersionMessage, AppVersion, utilsAssemblyName, utilsAssemblyVersion);
		}
		/// <summary>
		/// Bundles both arguments because a parameterized thread start accepts a single object.
		/// </summary>
		struct WrongVersionParams {
			public Version AssemblyVersion;
			public string AssemblyName;
		}
		/// <summary>
		/// Application.Run gives the window its own message loop on this thread and blocks the
		/// thread while that loop runs.
		/// </summary>
		static void ShowWrongVersionWindowInNewThread(object wrongVersionParams) {
			WrongVersionParams parameters = (WrongVersionParams)wrongVersionParams;
			string message = GetWrongVersionMessage(parameters.AssemblyName, parameters.AssemblyVersion);
			AlertWindow appVersionWindow = new AlertWindow(WrongVersionTitle, message);
			System.Windows.Forms.Application.Run(appVersionWindow);
		}
		/// <summary>
		/// The apartment state has to be set before Start; WinForms windows need STA.
		/// </summary>
		public static void ShowWrongVersionMessage(string utilsAssemblyName, Version utilsAssemblyVersion) {
			Thread innerThread = new Thread(ShowWrongVersionWindowInNewThread);
			innerThread.SetApartmentState(ApartmentState.STA);
			WrongVersionParams wrongVersionParams;
			wrongVersionParams.AssemblyVersion = utilsAssemblyVersion;
			wrongVersionParams.AssemblyName = utilsAssemblyName;
			innerThread.Start(wrongVersionParams);
		}
		const string AppVersion = "22.2.3.0";
	}
}
