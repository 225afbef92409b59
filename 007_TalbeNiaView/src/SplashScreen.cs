using System;
using System.Windows.Forms;

namespace TalbeNia.View
{
    /// <summary>
    /// Utility class which creates and shows/closes splash screen
    /// </summary>
    static public class SplashScreen
    {
        /// <summary>
        /// Splash screen form
        /// </summary>
        static private SplashScreenForm sf=null;
        /// <summary>
        /// Shows a splash screen
        /// </summary>
        static public void ShowSplashScreen()
        {
            // A call made while the splash is already showing does nothing, so only one splash
            // form exists at a time.
            if (sf == null)
            {
                sf = new SplashScreenForm();
                sf.ShowSplashScreen();
            }
        }
        /// <summary>
        /// Closes splash screen
        /// </summary>
        static public void CloseSplashScreen()
        {
            if (sf != null)
            {
                // Clearing the field after closing lets a later ShowSplashScreen create a new
                // form.
                sf.CloseSplashScreen();
                sf = null;
            }
        }
        /// <summary>
        /// Updates the text on the splash screen
        /// </summary>
        /// <param name="Text">Text to update</param>
        static public void UdpateStatusText(String Text)
        {
            // Status updates sent before show or after close are dropped silently.
            if(sf !=null)
                sf.UdpateStatusText(Text);
        }
        /// <summary>
        /// Updates the text on the splash screen with status
        /// </summary>
        /// <param name="Text">Text to update</param>
        /// <param name="tom">Status of the text</param>
        static public void UdpateStatusTextWithStatus(String Text, TypeOfMessage tom)
        {
            // Like UdpateStatusText, this does nothing when no splash form exists.
            if(sf != null)
                sf.UdpateStatusTextWithStatus(Text,tom);
        }
    }
    /// <summary>
    /// Status types of text on splash screen
    /// </summary>
    public enum TypeOfMessage
    {

        /// <summary>
        /// Indicates the message is of Success type
        /// </summary>
        Success,

        /// <summary>
        /// Indicates the message is of Warning type
        /// </summary>
        Warning,

        /// <summary>
        /// Indicates the message is of Error type
        /// </summary>
        Error
    }
}
