using System;
using System.Collections.Generic;
using System.Data;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// One request held by ObroViaMultiTransactionCache for a replay: statement text, a stored
	/// procedure with its parameters, or a prepared command.
	/// </summary>
	internal class TransactionCacheItem
	{
		private string m_strText;
		private CommandType m_eCommandType;
		private IDorvolinParameterList m_oParameterList;
		private IDbCommand m_oCommand;

		public TransactionCacheItem(string strText, CommandType eCommandType)
			: this(strText, eCommandType, null)
		{
		}

		public TransactionCacheItem(string strText, CommandType eCommandType, IDorvolinParameterList oParameterList)
		{
			m_strText = strText;
			m_eCommandType = eCommandType;
			m_oParameterList = oParameterList;
		}

		public TransactionCacheItem(IDbCommand oCommand)
		{
			m_oCommand = oCommand;
			m_strText = oCommand.CommandText;
			m_eCommandType = oCommand.CommandType;
		}

		public string Text { get { return m_strText; } }
		public CommandType CommandType { get { return m_eCommandType; } }
		public IDorvolinParameterList ParameterList { get { return m_oParameterList; } }
		public IDbCommand Command { get { return m_oCommand; } }

		/// <summary>
		/// The share of the cache limit this item takes: its text and its parameters.
		/// </summary>
		public int Size
		{
			get
			{
				int nSize = m_strText == null ? 0 : m_strText.Length;
				if (m_oParameterList != null)
					nSize += m_oParameterList.TransactionCacheSize;
				return nSize;
			}
		}

		/// <summary>
		/// The items still to be sent, in order; items without text or command are dropped. Each
		/// item stays a request of its own, since not every DBMS takes several statements in one.
		/// </summary>
		public static List<TransactionCacheItem> ConsolidateItems(List<TransactionCacheItem> oItems)
		{
			return oItems.FindAll(delegate(TransactionCacheItem oItem)
			{
				return oItem.m_oCommand != null || !String.IsNullOrEmpty(oItem.m_strText);
			});
		}
	}
}
