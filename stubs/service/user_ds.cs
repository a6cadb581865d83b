// Stand-in for the netshell service's typed DataSet of accounts: table tblAccount, keyed by LoginID,
// with only the members that the pages call.
using System;
using System.Data;

namespace service.netshell
{
    public class user_ds : DataSet
    {
        public user_ds()
        {
            DataSetName = "user_ds";
            Tables.Add(new tblAccountDataTable());
        }

        public tblAccountDataTable tblAccount { get { return (tblAccountDataTable)Tables["tblAccount"]; } }

        public class tblAccountDataTable : typed_table
        {
            public tblAccountDataTable() : base("tblAccount", typeof(tblAccountRow), "LoginID", "",
                "Password", "FirstName", "LastName", "Title", "CompanyName", "Address", "City", "State",
                "Country", "PostalCode", "WorkPhone", "WorkExtension", "HomePhone", "FaxNumber", "MobilePhone",
                "ConnectionMode", "Notes", "Keyword")
            {
                add_column("Counter", 0);
                add_column("Allow", 0);
                add_column("IsAccountActive", false);
            }

            public tblAccountRow NewtblAccountRow() { return (tblAccountRow)NewRow(); }

            public tblAccountRow FindByLoginID(string LoginID) { return (tblAccountRow)Rows.Find(LoginID); }
        }

        public class tblAccountRow : DataRow
        {
            internal tblAccountRow(DataRowBuilder builder) : base(builder) { }

            public string LoginID { get { return (string)this["LoginID"]; } set { this["LoginID"] = value; } }
            public string Password { get { return (string)this["Password"]; } set { this["Password"] = value; } }
            public string FirstName { get { return (string)this["FirstName"]; } set { this["FirstName"] = value; } }
            public string LastName { get { return (string)this["LastName"]; } set { this["LastName"] = value; } }
            public string Title { get { return (string)this["Title"]; } set { this["Title"] = value; } }
            public string CompanyName { get { return (string)this["CompanyName"]; } set { this["CompanyName"] = value; } }
            public string Address { get { return (string)this["Address"]; } set { this["Address"] = value; } }
            public string City { get { return (string)this["City"]; } set { this["City"] = value; } }
            public string State { get { return (string)this["State"]; } set { this["State"] = value; } }
            public string Country { get { return (string)this["Country"]; } set { this["Country"] = value; } }
            public string PostalCode { get { return (string)this["PostalCode"]; } set { this["PostalCode"] = value; } }
            public string WorkPhone { get { return (string)this["WorkPhone"]; } set { this["WorkPhone"] = value; } }
            public string WorkExtension { get { return (string)this["WorkExtension"]; } set { this["WorkExtension"] = value; } }
            public string HomePhone { get { return (string)this["HomePhone"]; } set { this["HomePhone"] = value; } }
            public string FaxNumber { get { return (string)this["FaxNumber"]; } set { this["FaxNumber"] = value; } }
            public string MobilePhone { get { return (string)this["MobilePhone"]; } set { this["MobilePhone"] = value; } }
            public string ConnectionMode { get { return (string)this["ConnectionMode"]; } set { this["ConnectionMode"] = value; } }
            public string Notes { get { return (string)this["Notes"]; } set { this["Notes"] = value; } }
            public string Keyword { get { return (string)this["Keyword"]; } set { this["Keyword"] = value; } }
            public int Counter { get { return (int)this["Counter"]; } set { this["Counter"] = value; } }
            public int Allow { get { return (int)this["Allow"]; } set { this["Allow"] = value; } }
            public bool IsAccountActive { get { return (bool)this["IsAccountActive"]; } set { this["IsAccountActive"] = value; } }
        }
    }

    // A table whose rows are of one typed row class, keyed by its first column; its text
    // columns and those that add_column adds are never null.
    public class typed_table : DataTable
    {
        private readonly Type row_type;

        protected typed_table(string name, Type row_type, string key, object key_default, params string[] text_columns) : base(name)
        {
            this.row_type = row_type;
            PrimaryKey = new[] { add_column(key, key_default) };
            foreach (string column in text_columns)
            {
                add_column(column, "");
            }
        }

        protected DataColumn add_column(string name, object default_value)
        {
            DataColumn column = Columns.Add(name, default_value.GetType());
            column.DefaultValue = default_value;
            // Columns in this stub refuse null and fill in their default value. A generated typed
            // DataSet's columns allow DBNull unless its schema forbids it, and its typed getters
            // then throw StrongTypingException on a null field.
            column.AllowDBNull = false;
            return column;
        }

        protected override Type GetRowType() { return row_type; }

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return (DataRow)Activator.CreateInstance(row_type,
                System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public,
                null, new object[] { builder }, null);
        }
    }
}
