// Stand-in for the netshell service's typed DataSet of settings: the default row (tblDefault), the
// credit rules (tblCreditRule) and the blocked rules (tblBlockedRule), each keyed by id, with only
// the members that the pages call. A rule is looked up by the text of its id, as the pages list it.
using System.Data;

namespace service.netshell
{
    public class netshell_ds : DataSet
    {
        public netshell_ds()
        {
            DataSetName = "netshell_ds";
            Tables.Add(new tblDefaultDataTable());
            Tables.Add(new tblCreditRuleDataTable());
            Tables.Add(new tblBlockedRuleDataTable());
        }

        public tblDefaultDataTable tblDefault { get { return (tblDefaultDataTable)Tables["tblDefault"]; } }
        public tblCreditRuleDataTable tblCreditRule { get { return (tblCreditRuleDataTable)Tables["tblCreditRule"]; } }
        public tblBlockedRuleDataTable tblBlockedRule { get { return (tblBlockedRuleDataTable)Tables["tblBlockedRule"]; } }

        public class tblDefaultDataTable : typed_table
        {
            public tblDefaultDataTable() : base("tblDefault", typeof(tblDefaultRow), "id", 0, "smtp")
            {
                add_column("max_message_length", 0);
                add_column("credit", 0);
            }
        }

        public class tblCreditRuleDataTable : rule_table
        {
            public tblCreditRuleDataTable() : base("tblCreditRule", typeof(tblCreditRuleRow))
            {
                add_column("credit", 0);
            }

            public tblCreditRuleRow NewtblCreditRuleRow() { return (tblCreditRuleRow)NewRow(); }

            /// <summary>
            /// Takes the id as text, where a generated typed table's FindBy method takes the key
            /// column's own type, here int.
            /// </summary>
            public tblCreditRuleRow FindByid(string id) { return (tblCreditRuleRow)find(id); }
        }

        public class tblBlockedRuleDataTable : rule_table
        {
            public tblBlockedRuleDataTable() : base("tblBlockedRule", typeof(tblBlockedRuleRow)) { }

            public tblBlockedRuleRow NewtblBlockedRuleRow() { return (tblBlockedRuleRow)NewRow(); }

            public tblBlockedRuleRow FindByid(string id) { return (tblBlockedRuleRow)find(id); }
        }

        public class rule_table : typed_table
        {
            protected rule_table(string name, System.Type row_type) : base(name, row_type, "id", 0, "mask", "note")
            {
                add_column("is_rule_active", false);
            }

            // Text that is no number, such as a list's placeholder, finds no rule.
            protected DataRow find(string id)
            {
                int key;
                return int.TryParse(id, out key) ? Rows.Find(key) : null;
            }
        }

        public class tblDefaultRow : DataRow
        {
            internal tblDefaultRow(DataRowBuilder builder) : base(builder) { }

            public string smtp { get { return (string)this["smtp"]; } set { this["smtp"] = value; } }
            public int max_message_length { get { return (int)this["max_message_length"]; } set { this["max_message_length"] = value; } }
            public int credit { get { return (int)this["credit"]; } set { this["credit"] = value; } }
        }

        public class tblCreditRuleRow : rule_row
        {
            internal tblCreditRuleRow(DataRowBuilder builder) : base(builder) { }

            public int credit { get { return (int)this["credit"]; } set { this["credit"] = value; } }
        }

        public class tblBlockedRuleRow : rule_row
        {
            internal tblBlockedRuleRow(DataRowBuilder builder) : base(builder) { }
        }

        public class rule_row : DataRow
        {
            internal rule_row(DataRowBuilder builder) : base(builder) { }

            public int id { get { return (int)this["id"]; } set { this["id"] = value; } }
            public string mask { get { return (string)this["mask"]; } set { this["mask"] = value; } }
            public string note { get { return (string)this["note"]; } set { this["note"] = value; } }
            public bool is_rule_active { get { return (bool)this["is_rule_active"]; } set { this["is_rule_active"] = value; } }
        }
    }
}
