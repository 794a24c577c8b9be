@echo off
rem Install step run by Installer1.Commit: copies the default data files beside the add-in into
rem its data folder where they are missing.
set DATA=%APPDATA%\Contoso Apps\WelsaLio
if not exist "%DATA%" mkdir "%DATA%"
for %%F in (WelsaLioSettings.xml WelsaLioFields.xml WelsaLioFavourites.xml WelsaLioConfiguredFolders.xml) do if not exist "%DATA%\%%F" copy "%~dp0%%F" "%DATA%\%%F"
