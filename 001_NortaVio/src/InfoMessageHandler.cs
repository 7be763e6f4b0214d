using System.Data.SqlClient;
using System.Data.OleDb;

namespace NortaVio
{
    /// <summary>
    /// SqlConnection.InfoMessage事件的委托形式
    /// </summary>
    public delegate void InfoMessageHandler(string infoMessage);
}
