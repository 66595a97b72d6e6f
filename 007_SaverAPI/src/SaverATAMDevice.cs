using System;
using System.Collections.Concurrent;

using Newtonsoft.Json;


namespace SaverAPI {
    #region Delegates and Arguments

    /// <summary>
    /// Delegate for Saver AT/AM RX message callback.
    /// </summary>
    /// <param name="src">The object raising the event.</param>
    /// <param name="e">The arguments for the event.</param>
    public delegate void SaverATAMRxMsgEventHandler(object src, SaverATAMRxMsgEventArgs e);

    /// <summary>
    /// Delegate for Saver connect callback.
    /// </summary>
    /// <param name="src">The object raising the event.</param>
    /// <param name="e">The arguments for the event.</param>
    public delegate void SaverConnectEventHandler(object src, SaverConnectEventArgs e);

    /// <summary>
    /// Delegate for Saver disconnect callback.
    /// </summary>
    /// <param name="src">The object raising the event.</param>
    /// <param name="e">The arguments for the event.</param>
    public delegate void SaverDisconnectEventHandler(object src, SaverConnectEventArgs e);


    #endregion Delegates and Arguments

}
