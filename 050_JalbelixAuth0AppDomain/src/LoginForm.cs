/*
 * Holds a form that either shows at once on top of other windows or, when created not visible,
 * loads hidden and reveals itself two seconds later. The constructor flag decides which path
 * OnLoad takes. The timer is started only on the hidden path, and its tick both shows the form and
 * calls Program.CleanUp.RegisterProcess.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Serilog;
using Timer = System.Windows.Forms.Timer;

namespace Jalbelix.Auth0.App.Domain
{
	public partial class LoginForm : Form
	{
		private readonly ILogger _logger;
		private readonly bool _visible;
		private readonly Timer _timer;
		public LoginForm( bool visible )
		{
			InitializeComponent();
			_logger = Log.ForContext( typeof(LoginForm) );
			_timer = new Timer { Interval = 2000 };
			_timer.Tick += _timer_Tick;
			_visible = visible;

			if( visible )
			{
				TopMost = true;
				TopLevel = true;
			}
		}

		private void _timer_Tick( object sender, EventArgs e )
		{
			// Stopping first makes the reveal happen only once.
			_timer.Stop();
			Visible = true;
			TopMost = true;
			ShowInTaskbar = true;
			TopLevel = true;
			_logger.Verbose( $"OnTimerElapsed visible" );
			Program.CleanUp.RegisterProcess();
		}

		protected override void OnLoad( EventArgs e )
		{
			Visible = _visible;
			ShowInTaskbar = _visible;
			
			if( !Visible )
			{
				_logger.Verbose( $"OnLoad not visible" );
				_timer.Start();
			}
			else
			{
				TopMost = true;
				_logger.Verbose( $"OnLoad visible" );

			}
			base.OnLoad( e );
		}

		protected override void OnClosing( CancelEventArgs e )
		{
			_timer.Stop();
			base.OnClosing( e );
			_logger.Verbose( $"OnClose" );
		}
	}
}
