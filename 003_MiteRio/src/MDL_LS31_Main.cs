/*
 * Starts the supplier ledger program as a single instance. Main takes a named mutex, initializes
 * the shared library and the search conditions, logs the start, registers the form's window and
 * runs it, then finalizes. Any error message collected on the way is shown in the finally block,
 * which also releases the mutex when it was taken.
 */
using System;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// 仕入先元帳 (LS31) のスタートアップ
    /// </summary>
    public static class MDL_LS31_Main
    {
        /// <summary>メッセージボックスに表示するタイトル</summary>
        public const string C_MSGBOX_TITLE = "仕入先元帳";
        /// <summary>自プログラムのプログラムID</summary>
        public const string C_PG_ID = "LS31";

        /// <summary>抽出条件</summary>
        public static MDL_LS31_001.Joken m_Joken;

        // アプリケーションの2重起動を防ぐ
        private static Mutex m_mutex;

        [STAThread]
        public static void Main()
        {
            string strErr = "";
            bool isSuccess = false;

            try
            {
                // Mutexの名前は実行ファイルのパスから作成 (\ は名前空間の区切りになるので除く)
                string mutexName = (AppDomain.CurrentDomain.BaseDirectory + "FkHb_" + C_PG_ID + ".exe").Replace("\\", "");
                m_mutex = new Mutex(false, mutexName);
                // WaitOne with a zero timeout does not wait. False means another process holds the
                // mutex, so this copy shows a message and quits.
                if (!m_mutex.WaitOne(0, false))
                {
                    MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // Set only after the mutex is owned, so the finally block never releases one it
                // does not hold.
                isSuccess = true;

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                FK01.gstrPgID = C_PG_ID;
                m_Joken.Initialize();
                // On a nonzero result Main returns, and whatever strErr holds is shown by the
                // finally block.
                if (FK01.FK01_Initialize(true, ref strErr) != 0)
                {
                    return;
                }
                FK01.FK01_WriteOpeLog("起動", "");

                var frm = new FRM_LS31_001();
                // If DialogResult is already Abort after construction, the form is disposed
                // instead of run.
                if (frm.DialogResult != DialogResult.Abort)
                {
                    // メニューが起動中の画面を前面に出せるように、この画面のウィンドウを起動登録に記録する
                    if (FK01.FK01_UpdateActivePG(C_PG_ID, frm.Handle, ref strErr) == 0)
                    {
                        Application.Run(frm);
                    }
                }
                else
                {
                    frm.Dispose();
                }

                // Reached only after the form closes or is disposed; the early returns above skip
                // it.
                FK01.FK01_Finalize();
            }
            catch (Exception ex)
            {
                var sf = new StackTrace().GetFrame(0);
                strErr = ex.Message + "\r\n\r\n" + sf.GetMethod().ToString();
            }
            finally
            {
                if (strErr != "")
                {
                    MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                if (isSuccess)
                {
                    m_mutex.ReleaseMutex();
                }
            }
        }
    }
}
