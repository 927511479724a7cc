// The converter base (AbstractConvert, ClsDbSql, ClsCommon, ClsLog, DBBackup) and the fee converters
// ConvBase, ConvBase02 and ConvBankCode stand in 013 (StudentEldeniaToDotNetConvert); ClsIni in 001.
global using StudentEldeniaToDotNetConvert.Convert;
global using StudentEldeniaToDotNetConvert.Lib;
global using Converter.Ini;
