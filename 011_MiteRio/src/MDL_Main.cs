/*
 * Starts the billing-cutoff program. It takes a named mutex so only one instance runs, initializes
 * the shared FK01 environment, builds FRM_LU10_001, registers the form's window handle, runs the
 * form and then finalizes. Any text left in strErr is shown once in the finally block, which also
 * releases the mutex if this run acquired it.
 */
using System;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// 請求締切処理 (LU10) のスタートアップ
    /// </summary>
    public static class MDL_Main
    {
        /// <summary>メッセージボックスに表示するタイトル</summary>
        public const string C_MSGBOX_TITLE = "請求締切処理";
        /// <summary>自プログラムのプログラムID</summary>
        public const string C_PG_ID = "LU10";

        /// <summary>請求額参考画面 (FRM_LU10_002) に渡す請求先</summary>
        public struct gtypSansyoInfo
        {
            /// <summary>請求先コード</summary>
            public string SEQSK_CD;
            /// <summary>請求先略称</summary>
            public string SEQSK_RM;
            /// <summary>今回締切日 (yyyy/MM/dd)</summary>
            public string KON_SIME_YMD;
            /// <summary>請求締切・開始残高日</summary>
            public string ST_SEZN_YMD;
            /// <summary>請求締切・開始残高</summary>
            public decimal ST_SEZN_KIN;
        }

        /// <summary>
        /// FRM_LU10_002 reads this in its constructor, so it must hold the chosen customer before
        /// that form is created.
        /// </summary>
        public static gtypSansyoInfo g_SansyoInfo;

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
                // WaitOne(0) returns at once; false means another process already owns the mutex.
                if (!m_mutex.WaitOne(0, false))
                {
                    MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // Set only after the mutex is acquired, so the finally block never releases a
                // mutex this run does not own.
                isSuccess = true;

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                FK01.gstrPgID = C_PG_ID;
                // Returning here also skips FK01_Finalize. The finally block still shows strErr
                // and releases the mutex.
                if (FK01.FK01_Initialize(true, ref strErr) != 0)
                {
                    return;
                }
                FK01.FK01_WriteOpeLog("起動", "");

                var frm = new FRM_LU10_001();
                if (frm.DialogResult != DialogResult.Abort)
                {
                    // メニューが起動中の画面を前面に出せるように、この画面のウィンドウを起動登録に記録する
                    if (FK01.FK01_UpdateActivePG(C_PG_ID, frm.Handle, ref strErr) == 0)
                    {
                        // The form runs only if handle registration returns 0; otherwise any
                        // message in strErr is shown in finally.
                        Application.Run(frm);
                    }
                }
                else
                {
                    frm.Dispose();
                }

                FK01.FK01_Finalize();
            }
            catch (Exception ex)
            {
                var sf = new StackTrace().GetFrame(0);
                // GetFrame(0) is Main itself, so the message ends with this method's signature.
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
