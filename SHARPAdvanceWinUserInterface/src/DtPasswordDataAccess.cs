/*
 * Fetches the password settings of one site from DT_PASSWORD into a DtPasswordData object.
 * GetPasswordInfo binds the site ID as an OleDbType.Integer parameter and runs the query through
 * the AdvanceDataAcccessUtil created in the constructor. It converts the three columns with
 * AdvanceUtil helpers, and a null DataSet from Search becomes an AdvanceException. The SiteId of
 * the returned object comes from AdvanceProperties.SiteId, set in the DtPasswordData constructor,
 * not from the query.
 */
using System;
using System.Data;
using System.Data.OleDb;
using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	class DtPasswordDataAccess
	{
		/// <summary>Search data object</summary>
		AdvanceDataAcccessUtil _adau;
		
		/// <summary>Constructor</summary>
		public DtPasswordDataAccess()
		{
			_adau = new AdvanceDataAcccessUtil();
		}

		/// <summary>Select password information by site_ID</summary>
		/// <param name="siteId">site_ID</param>
		/// <returns>password data</returns>
		public DtPasswordData GetPasswordInfo(int siteId)
		{
			string sql = string.Empty;

			sql += "select ADMIN_PASSWORD, LIMITING_OPERATION, COOKIE_PROCESS from DT_PASSWORD where SITE_ID = ?";

			OleDbCommand dbCommand = new OleDbCommand( sql );
			dbCommand.Parameters.Clear();
			dbCommand.Parameters.Add( "SITE_ID" , OleDbType.Integer ).Value = siteId;
			DataSet ds = _adau.Search( dbCommand);

			DtPasswordData data = new DtPasswordData();
			// Only a null DataSet is handled here; an empty result table still throws at Rows[0].
			if (ds != null)
			{
				DataRow dr = ds.Tables[0].Rows[0];
				data.Password = AdvanceUtil.ConvString(dr["ADMIN_PASSWORD"]);
				data.LimitingOperation = AdvanceUtil.ConvString(dr["LIMITING_OPERATION"]);
				data.CookieProcess = AdvanceUtil.ConvBoolean(dr["COOKIE_PROCESS"]);

				return data;
			}

			throw new AdvanceException("database missing. : DtPasswordDataAccess.GetPasswordInfo(int)");
		}
	}

	/// <summary>DtPasswordDataデータテーブルクラス
	/// DtPasswordDataData保持用</summary>
	class DtPasswordData
	{
		/// <summary>Site ID</summary>
		private Int32 _siteId;

		/// <summary>Password</summary>
		private string _password;

		/// <summary>Contorol</summary>
		private string _limitingOperation;

		/// <summary>Cookie process</summary>
		private bool _cookieProcess;

		/// <summary>Site ID</summary>
		public Int32 SiteId
		{
			get { return this._siteId; }
			set { this._siteId = value; }
		}

		/// <summary>Password</summary>
		public string Password
		{
			get { return this._password; }
			set { this._password = value; }
		}

		/// <summary>LimitingOperation</summary>
		public string LimitingOperation
		{
			get { return this._limitingOperation; }
			set { this._limitingOperation = value; }
		}

		/// <summary>CookieProcess</summary>
		public bool CookieProcess
		{
			get { return this._cookieProcess; }
			set { this._cookieProcess = value; }
		}

		/// <summary>Constructor</summary>
		public DtPasswordData()
		{
			// Starts with the site held in AdvanceProperties.SiteId, converted with
			// AdvanceUtil.ConvInt; the other fields start empty or false.
			this._siteId = AdvanceUtil.ConvInt(AdvanceProperties.SiteId);
			this._password = string.Empty;
			this._limitingOperation = string.Empty;
			this._cookieProcess = false;
		}
	}
}
