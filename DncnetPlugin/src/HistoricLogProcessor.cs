/*
 * Reads one historic log file per input file name on a fixed number of worker threads, then copies
 * each file's figures into the DataRow paired with that input. Run hands every thread the whole
 * input array, and thread k takes entries k, k+n, k+2n and so on, with n the thread count. Each
 * thread writes only to its own row of outputDatas, so no locking is needed. ApplyResult must come
 * after Run, because Run creates each row of outputDatas that ApplyResult walks.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Threading;

namespace DncnetPlugin
{
	internal class HistoricLogProcessor
	{
		internal struct InputData
		{
			public string filename;
			public DataRow dataRow;
		}
		internal struct OutputData
		{
			public HistoricLogFile historicLogFile;
			public DataRow dataRow;
		}
		private readonly string pathLog;
		private readonly int nbrThread;
		private readonly Barrier barrier;
		/// <summary>
		/// One result array per thread. Each is filled in input order at the stride that thread
		/// covers.
		/// </summary>
		private readonly OutputData[][] outputDatas;
		private readonly string extLog;

		public HistoricLogProcessor(string pathLog, string extHistoricLog, int nbrThread)
		{
			this.pathLog = pathLog;
			extLog = extHistoricLog;
			this.nbrThread = nbrThread;
			outputDatas = new OutputData[nbrThread][];
			barrier = new Barrier(nbrThread);
		}
		public void ApplyResult()
		{
			foreach (OutputData[] outputData in outputDatas)
			{
				foreach (OutputData data in outputData)
				{
					// Slots a thread never reached keep their default value, with a null row, so
					// they are skipped here.
					DataRow dataRow = data.dataRow;
					if (dataRow != null)
					{
						HistoricLogFile historicLogFile = data.historicLogFile;
						// The EMPTY_HISTORIC_LOG_FILE instance, checked by reference, leaves the
						// row's columns unchanged.
						if (ReferenceEquals(historicLogFile, HistoricLogFile.EMPTY_HISTORIC_LOG_FILE))
							continue;
						dataRow["cDateDernierImport"] = GetValue(historicLogFile.LastImportDate);
						dataRow["cUserDernierImport"] = GetValue(historicLogFile.UserLastImport);
						dataRow["cNbreChargement"] = GetValue(historicLogFile.UploadCounter);
						dataRow["cDateDernierChargement"] = GetValue(historicLogFile.LastUploadDate);
						dataRow["cNbreDechargement"] = GetValue(historicLogFile.DownloadCounter);
						dataRow["cDateDernierDechargement"] = GetValue(historicLogFile.LastDownloadDate);
					}
				}
			}
		}
		public void Run(List<InputData> inputDataList)
		{
			InputData[] inputDatas = inputDataList.ToArray();
			List<Thread> threads = new List<Thread>(nbrThread);
			for (int i = 0; i < nbrThread; i++)
			{
				// Sizing uses Length / n + 1 slots, which is at least as many as any thread
				// receives. For example, 10 inputs on 3 threads give 4 slots: thread 0 fills all
				// four, from inputs 0, 3, 6 and 9, and threads 1 and 2 fill three each.
				outputDatas[i] = new OutputData[inputDatas.Length / nbrThread + 1];
				Thread thread = new Thread(DoTask);
				threads.Add(thread);
				Tuple<int, InputData[]> tuple = new Tuple<int, InputData[]>(i, inputDatas);
				thread.Start(tuple);
			}
			foreach (Thread thread in threads)
				thread.Join();
		}

		private void DoTask(object threadParam)
		{
			if (threadParam is Tuple<int, InputData[]> tuple)
			{
				int index = tuple.Item1;
				InputData[] inputDatas = tuple.Item2;
				int l = inputDatas.Length;
				// i is the slot in this thread's output array and j is the index in the shared
				// input array.
				for (int i = 0, j = index; j < l; i++, j += nbrThread)
				{
					string filenameWithoutExt = Path.GetFileNameWithoutExtension(inputDatas[j].filename);
					HistoricLogFile historicLogFile = new HistoricLogFile(Path.Combine(pathLog, filenameWithoutExt + extLog));
					this.outputDatas[index][i].historicLogFile = historicLogFile;
					this.outputDatas[index][i].dataRow = inputDatas[j].dataRow;
				}
			}
			// The barrier has one participant per thread, so no thread returns until every thread
			// has finished its share.
			this.barrier.SignalAndWait();
		}

		/// <summary>
		/// Each GetValue overload turns a missing value into DBNull.Value, so the column is stored
		/// as a database null rather than as a CLR null.
		/// </summary>
		private object GetValue(int? value)
		{
			return value.HasValue ? (object)value.Value : DBNull.Value;
		}
		private object GetValue(DateTime? value)
		{
			return value.HasValue ? value.Value : (object)DBNull.Value;
		}
		private object GetValue(string value)
		{
			return value == null ? (object)DBNull.Value : value;
		}
	}
}
