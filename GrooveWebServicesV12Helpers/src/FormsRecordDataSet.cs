namespace GrooveWebServicesV12Helpers
{
	using System;
	using System.Data;
	using GrooveWebServicesV12Helpers.GrooveFormsWebService;

	/// <summary>The records of one form (Forms or Forms2 tool) as the client returns them.</summary>
	public class FormsRecordDataSet
	{
		FormRecords m_FormRecords;

		public FormsRecordDataSet(FormRecords i_FormRecords)
		{
			m_FormRecords = i_FormRecords;
		}

		/// <summary>
		/// One table named after the form: a text column per field, then _Created, _Modified and
		/// RecordURI, and a row per record.
		/// </summary>
		public DataSet ToDataSet()
		{
			DataSet dataSet = new DataSet();
			DataTable table = dataSet.Tables.Add(m_FormRecords.FormName);
			string[] fields = m_FormRecords.Fields ?? new string[0];
			foreach (string field in fields)
				table.Columns.Add(field, typeof(string));
			table.Columns.Add("_Created", typeof(DateTime));
			table.Columns.Add("_Modified", typeof(DateTime));
			table.Columns.Add("RecordURI", typeof(string));
			foreach (FormRecord record in m_FormRecords.Records ?? new FormRecord[0])
			{
				DataRow row = table.NewRow();
				for (int i = 0; i < fields.Length && record.Values != null && i < record.Values.Length; i++)
					row[i] = record.Values[i];
				row["_Created"] = record.Created;
				row["_Modified"] = record.Modified;
				row["RecordURI"] = record.URI;
				table.Rows.Add(row);
			}
			return dataSet;
		}
	}
}
