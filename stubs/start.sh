#!/bin/sh
# 起動コマンド (Mono): Windows には必ずある HKCU\Software\Microsoft\Windows\CurrentVersion\Run キーを
# Mono のレジストリ ($HOME/.mono/registry) に作り、プログラムをビルドして mono で動かす。
set -e
cd "$(dirname "$0")/.."
mkdir -p "$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run"
dotnet build -v q -nologo src/ehaSaver.vbproj
MONO_IOMAP=all exec mono src/bin/Debug/net48/e-haSaver.exe "$@"
