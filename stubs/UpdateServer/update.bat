@echo off
rem Stand-in for the update.bat that the update server hands out (stubs/UpdateServer/serve.sh serves it).
rem Trips starts it from Update_Temp and exits; it waits, then copies the new files over the program's.
rem Windows only: it can't be started under Mono.
cd /d "%~dp0"
timeout /t 3 /nobreak >nul
for %%f in (EvviNix.dll BrisaRel.dll MTF_Maker.dll Trips.exe) do copy /y %%f .. >nul
