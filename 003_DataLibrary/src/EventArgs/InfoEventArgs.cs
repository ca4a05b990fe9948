namespace DataLibrary
{
    /// <summary>
    /// Carries an information message raised while merging objects into tables.
    /// </summary>
    public class InfoEventArgs : System.EventArgs
    {
        public InfoEventArgs(string Message)
        {
            this.Message = Message;
        }

        public string Message { get; set; }
    }
}
