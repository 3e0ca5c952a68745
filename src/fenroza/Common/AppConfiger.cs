/*
 * Reads and writes appSettings entries of the application configuration file. Reads go through
 * ConfigurationManager.AppSettings, while writes open the executable's own configuration, replace
 * one key and save the file to disk.
 */
using System;
using System.Collections.Generic;

using System.Configuration;

namespace fenroza.Common
{
    /// <summary>
    /// アプリケーション構成ファイルの値へアクセスするクラス
    /// </summary>
    public class AppConfiger : IDisposable
    {
        #region IDisposable メンバ

        void IDisposable.Dispose()
        {
            return;
        }
        public void Dispose()
        {
            return;
        }

        #endregion

        public AppConfiger()
        {
            return;
        }

        /// <summary>
        /// Returns null when the key is not present in appSettings.
        /// </summary>
        public string GetKeyData(string key)
        {
            return ConfigurationManager.AppSettings[key];
        }

        public void SetKeyData(string key, string data)
        {
            Configuration myConfiguration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None);

            // Removing the key before Add means an existing entry is replaced by the new data
            // rather than combined with it.
            myConfiguration.AppSettings.Settings.Remove(key);
            myConfiguration.AppSettings.Settings.Add(key, data);

            myConfiguration.Save();
        }


    }
}
