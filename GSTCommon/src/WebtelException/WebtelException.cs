using System;
using System.Text;

namespace WebtelException
{
    /// <summary>
    /// The error holder that the data layer, the service and the client layer hand to each other by
    /// ref. It serves under two names: WebtelException.WebtelException holds the members, and
    /// BrasatiaException.BrasatiaException is the same holder under its other name. WFlag is 92
    /// after a successful step and 1 after a failed one; Message carries "Success", "Failed", a
    /// rollback note or the id of the row just saved.
    /// </summary>
    [Serializable]
    public class WebtelException
    {
        public string Message { get; set; } = "";
        public string DatabaseError { get; set; } = "";
        public string expMessage { get; set; } = "";
        public string funname { get; set; } = "";
        public long InsertedId { get; set; }
        public StringBuilder Error_Code { get; } = new StringBuilder();
        public StringBuilder Error_Message { get; } = new StringBuilder();
        public int WFlag { get; private set; }
        string exceptionNumber = "";

        /// <summary>The process-wide holder that helpers without a caller's holder report into.</summary>
        public static WebtelException getObject()
        {
            return global::BrasatiaException.BrasatiaException.getObject();
        }

        public void WSet(int flag)
        {
            WFlag = flag;
        }

        public void WMessage(object message)
        {
            Message = Convert.ToString(message);
        }

        /// <summary>The value a save reported through WMessage: the new row's id.</summary>
        public object ErrorValue
        {
            get { return Message; }
        }

        public void WAdd(Exception e)
        {
            DatabaseError = e.Message;
            AddError(e.Message);
        }

        /// <summary>A step that succeeds marks the holder "Confirmation", which the client checks.</summary>
        public void Set_Success(bool success)
        {
            exceptionNumber = success ? "Confirmation" : "Error";
        }

        public string Get_ExceptionNumber()
        {
            return exceptionNumber;
        }

        public void Set_BrasatiaException(string message)
        {
            expMessage = message;
            AddError(message);
        }

        public void ConstructBrasatiaException(string message)
        {
            Set_BrasatiaException(message);
        }

        public void BrasatiaException(string message)
        {
            Set_BrasatiaException(message);
        }

        public void ManageAppExceptions(string message)
        {
            Set_BrasatiaException(message);
        }

        /// <summary>Sets the message code of the outcome (for example a success code after a read).</summary>
        public void BrasatiaInformation(string code)
        {
            Error_Code.Clear().Append(code);
        }

        public static void BrasatiaNotify(WebtelException holder, string message)
        {
            holder.DatabaseError = message;
            holder.AddError(message);
        }

        public void PrintLogMessage(string message)
        {
            AddError(message);
        }

        public void LogErrorStringInDatabase(string message)
        {
            DatabaseError = message;
            AddError(message);
        }

        public void CreateErrorLog(string message)
        {
            AddError(message);
        }

        void AddError(string message)
        {
            if (Error_Message.Length > 0) Error_Message.AppendLine();
            Error_Message.Append(message);
            System.Diagnostics.Trace.WriteLine(message);
        }
    }
}
