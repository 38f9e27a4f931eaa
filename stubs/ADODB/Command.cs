// Stands in for Microsoft's ADO library (ADODB): Command, Parameter and Parameters, with the "?" placeholders
// of the command text sent to SqlClient as named parameters.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Runtime.InteropServices;
using System.Text;

namespace ADODB
{
    public class Command
    {
        object connection; Connection own;
        public object ActiveConnection
        {
            get => connection;
            set
            {
                if (own != null && own.State == (int)ObjectStateEnum.adStateOpen) own.Close();   // the command's own connection, from a string
                own = null;
                if (value is string s) { var c = new Connection(); c.Open(s); connection = own = c; } else connection = value;
            }
        }
        public string CommandText { get; set; } = "";
        public CommandTypeEnum CommandType { get; set; } = CommandTypeEnum.adCmdUnknown;
        /// <summary>
        /// Kept but never applied here: every command runs with no timeout, whatever this holds.
        /// </summary>
        public int CommandTimeout { get; set; } = 30;
        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string Name = "", DataTypeEnum Type = DataTypeEnum.adEmpty,
            ParameterDirectionEnum Direction = ParameterDirectionEnum.adParamInput, int Size = 0, object Value = null)
            => new Parameter { Name = Name, Type = Type, Direction = Direction, Size = Size, Value = Value };

        /// <summary>
        /// Options and the Parameters argument are ignored, unlike ADO, where an array passed as
        /// Parameters supplies the parameter values for that run.
        /// </summary>
        public Recordset Execute([Optional] ref object RecordsAffected, [Optional] ref object Parameters, int Options = -1)
        {
            if (!(connection is Connection c)) throw Ado.Err(3709, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.");
            var rs = new Recordset { LockType = LockTypeEnum.adLockReadOnly };
            var text = Sql(out var ps);
            RecordsAffected = rs.Load(c, CommandType == CommandTypeEnum.adCmdStoredProc ? "EXEC " + text : text, ps);
            return rs;
        }

        // The text with each "?" outside quotes turned into @P1, @P2 ..., and the parameters that fill them.
        internal string Sql(out SqlParameter[] ps)
        {
            var list = new List<SqlParameter>();
            var sb = new StringBuilder();
            bool quoted = false;
            foreach (var ch in CommandText ?? "")
            {
                if (ch == '\'') quoted = !quoted;
                if (ch == '?' && !quoted && list.Count < Parameters.Count)
                {
                    var name = "@P" + (list.Count + 1);
                    list.Add(Parameters.Items[list.Count].ToSql(name));
                    sb.Append(name);
                }
                else sb.Append(ch);
            }
            if (CommandType == CommandTypeEnum.adCmdStoredProc)
                for (int i = list.Count; i < Parameters.Count; i++)
                {
                    var name = "@P" + (i + 1);
                    list.Add(Parameters.Items[i].ToSql(name));
                    sb.Append(i == 0 ? " " : ", ").Append(name);
                }
            ps = list.ToArray();
            return sb.ToString();
        }
    }

    public class Parameter
    {
        public string Name { get; set; } = "";
        public DataTypeEnum Type { get; set; }
        public ParameterDirectionEnum Direction { get; set; } = ParameterDirectionEnum.adParamInput;
        public int Size { get; set; }
        public object Value { get; set; }

        internal SqlParameter ToSql(string name)
        {
            var v = Value is null || Value is System.Reflection.Missing ? DBNull.Value : Value;
            switch (Type)
            {
                case DataTypeEnum.adVarWChar:
                case DataTypeEnum.adVarChar:
                    var text = v is DBNull ? null : Convert.ToString(v);
                    return new SqlParameter(name, Type == DataTypeEnum.adVarChar ? SqlDbType.VarChar : SqlDbType.NVarChar,
                        Math.Max(Math.Max(Size, 1), text?.Length ?? 0)) { Value = (object)text ?? DBNull.Value };
                case DataTypeEnum.adDouble: return new SqlParameter(name, SqlDbType.Float) { Value = v is DBNull ? v : Convert.ToDouble(v) };
                // Any other Type ignores the declared Type and Size and takes the SQL type
                // SqlClient infers from the value, unlike ADO, which binds the declared type.
                default: return new SqlParameter(name, v);
            }
        }
    }

    public class Parameters
    {
        internal readonly List<Parameter> Items = new List<Parameter>();
        internal int Count => Items.Count;
        public void Append(object Object)
        {
            Items.Add(Object as Parameter ?? throw Ado.Err(3001, "Arguments are of the wrong type, are out of acceptable range, or are in conflict with one another."));
        }
    }
}
