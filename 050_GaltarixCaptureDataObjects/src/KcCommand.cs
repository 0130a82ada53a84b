/*
 * Wraps an IKdoCommand so it can be used through the same interface while also being disposable.
 * Each interface member forwards to the wrapped command, and Dispose releases that command's COM
 * object.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.CaptureDataObjects
{
	public class KcCommand : Galtarix.IKdoLib.IKdoCommand, IDisposable
	{
        #region IDisposable Members

        public void Dispose()
        {
            Dispose( true );

            GC.SuppressFinalize( this );
        }

        /// <summary>
        /// bDisposing is ignored. The first call releases the COM object and nulls the field, and
        /// later calls do nothing. After that, any forwarded member throws NullReferenceException.
        /// </summary>
        private void Dispose(bool bDisposing)
        {
        	if ( !m_bDisposed )
            {
				if (Marshal.IsComObject(m_oCommand)) Marshal.ReleaseComObject(m_oCommand);
				m_oCommand = null;

				m_bDisposed = true;
            }
        }
        #endregion

		/// <summary>
		/// The ref parameter is only read. The caller's variable is neither changed nor cleared, so
		/// the caller and the wrapper share the same object, which this wrapper's Dispose releases.
		/// </summary>
		public KcCommand(
			ref  Galtarix.IKdoLib.IKdoCommand   oCommand  )
		{
			m_oCommand = oCommand;
		}

		/// <summary>
		/// Overload for the class type KdoCommand, which is stored through its IKdoCommand
		/// interface.
		/// </summary>
		public KcCommand(
			ref  Galtarix.IKdoLib.KdoCommand    oCommand  )
		{
			m_oCommand = oCommand;
		}
		#region IKdoCommand Members

		public Galtarix.IKdoLib.KdoParameter AddParameter(
			string bstrName,
			object varValue,
			int lLength,
			Galtarix.IKdoLib.ParameterType eType)
		{
			return m_oCommand.AddParameter( bstrName, varValue, lLength, eType ); 
		}

		public int Execute(
			bool bWantReturn)
		{
			return m_oCommand.Execute( bWantReturn ); 
		}

		public Galtarix.IKdoLib.KdoRecordset OpenRecordset()
		{
			return m_oCommand.OpenRecordset(); 
		}

		public Galtarix.IKdoLib.KdoDatabase Database
		{
			get
			{
				return m_oCommand.Database; 
			}

			set
			{
				m_oCommand.Database = value;
			}
		}

		public string Command
		{
			get
			{
				return m_oCommand.Command; 
			}

			set
			{
				m_oCommand.Command = value;
			}
		}

		public Galtarix.IKdoLib.CommandType CommandType
		{
			get
			{
				return m_oCommand.CommandType; 
			}

			set
			{
				m_oCommand.CommandType = value;
			}
		}

		public object get_ParameterValue(int lParameter)
		{
			return m_oCommand.get_ParameterValue( lParameter ); 
		}

		/// <summary>
		/// Write-only here: no getter is provided.
		/// </summary>
		public string StoredProcedure
		{
			set
			{
				m_oCommand.StoredProcedure = value;
			}
		}

		public int ParameterCount
		{
			get
			{
				return m_oCommand.ParameterCount; 
			}
		}

		#endregion

        #region IKdoCommand Members


        /// <summary>
        /// Forwards bWantReturn and returns the wrapped command's result unchanged, like Execute.
        /// </summary>
        public int ExecuteAsReader(bool bWantReturn)
        {
            return m_oCommand.ExecuteAsReader(bWantReturn);
        }

        #endregion

        #region Private Members

		private Galtarix.IKdoLib.IKdoCommand m_oCommand;
		private bool m_bDisposed;
        
        #endregion
    }
}
