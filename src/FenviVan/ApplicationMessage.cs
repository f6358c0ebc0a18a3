using System.Windows.Forms;

namespace FenviVan
{
    public class ApplicationMessage
    {
        /// <summary>
        /// Shows an error message with an OK button.
        /// </summary>
        public static void ShowErrorMessage(string message)
        {
            MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Asks before an action and returns the button the user chose.
        /// </summary>
        public static DialogResult ConfirmExecution(string message, MessageBoxButtons buttons)
        {
            return MessageBox.Show(message, Application.ProductName, buttons, MessageBoxIcon.Question);
        }
    }
}
