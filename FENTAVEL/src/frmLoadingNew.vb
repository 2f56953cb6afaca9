''' <summary>
''' The window behind the data-entry screens of a screen set, titled with the assessment's caption;
''' it says the next screen is loading. It is shown before each screen and hidden once the screen
''' is up, so it stays usable for the next Show until the screen set ends and closes it.
''' </summary>
Public Class frmLoadingNew

End Class
