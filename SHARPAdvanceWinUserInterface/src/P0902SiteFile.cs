/*
 * Holds paired constants that name the columns of a site file table and give each column's OLE DB
 * parameter type, so code building OleDb commands can refer to both by matching constant names;
 * the class keeps no state and has no methods.
 */
using System;
using System.Data.OleDb;
using System.Windows.Forms;

using Dart.PowerTCP.SecureFtp;

namespace SHARP.Advance.Win.UserInterface 
{
	public class P0902SiteFile
	{
		/// <summary>
		/// The constructor does nothing; every member is a const, read through the class name
		/// without an instance.
		/// </summary>
		public P0902SiteFile()
		{
		}

		//***********************
		//===== Column Name =====
		//***********************
		public const string COLUMN_SITE_ID   									= "SITE_ID";
		/// <summary>
		/// Each column name has a TYPE_ partner below with the same suffix; keep both lists matched
		/// when adding a column.
		/// </summary>
		public const string COLUMN_SITE_KBN										= "SITE_KBN";
		public const string COLUMN_SERVER_LOCAL_KBN								= "SERVER_LOCAL_KBN";
		public const string COLUMN_SITE_FILE_ID									= "SITE_FILE_ID";
		public const string COLUMN_FOLDER_FILE_KBN 								= "FOLDER_FILE_KBN";
		public const string COLUMN_SYSTEM_USER_KBN								= "SYSTEM_USER_KBN";
		public const string COLUMN_NAME											= "NAME";
		public const string COLUMN_SERVER_FULL_PATH 							= "SERVER_FULL_PATH";
		public const string COLUMN_LOCAL_FULL_PATH 								= "LOCAL_FULL_PATH";
		public const string COLUMN_FILE_SIZE 									= "FILE_SIZE";
		public const string COLUMN_LAST_UPDATE 									= "LAST_UPDATE";
		public const string COLUMN_UPDATE_FLG 									= "UPDATE_FLG";

		//***********************
		//======  Type  ========
		//***********************
		public const OleDbType TYPE_SITE_ID				    					= OleDbType.Integer;
		public const OleDbType TYPE_SITE_KBN				    				= OleDbType.Char;
		public const OleDbType TYPE_SERVER_LOCAL_KBN			    			= OleDbType.Char;
		public const OleDbType TYPE_SITE_FILE_ID				    			= OleDbType.Integer;
		public const OleDbType TYPE_FOLDER_FILE_KBN 			    			= OleDbType.Char;
		public const OleDbType TYPE_SYSTEM_USER_KBN			    				= OleDbType.Char;
		public const OleDbType TYPE_NAME						    			= OleDbType.VarChar;
		public const OleDbType TYPE_SERVER_FULL_PATH 			    			= OleDbType.VarChar;
		public const OleDbType TYPE_LOCAL_FULL_PATH 			    			= OleDbType.VarChar;
		/// <summary>
		/// FILE_SIZE is Integer, a 32-bit signed OLE DB type, so values above 2,147,483,647 do not
		/// fit.
		/// </summary>
		public const OleDbType TYPE_FILE_SIZE 					    			= OleDbType.Integer;
		public const OleDbType TYPE_LAST_UPDATE 				    			= OleDbType.Date;
		/// <summary>
		/// UPDATE_FLG is the only Boolean column.
		/// </summary>
		public const OleDbType TYPE_UPDATE_FLG 				    				= OleDbType.Boolean;
	}
}
