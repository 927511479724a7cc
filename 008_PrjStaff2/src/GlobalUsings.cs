// 001_Converter（ExtensionMethods, ClsFormCommon）と009_PrjStudent（ClsGlobalVar, ClsIme）のクラスを使う
global using Converter;
global using ClsGlobalVar = PrjStudent.ClsGlobalVar;
global using ClsIme = PrjStudent.ClsIme;
