#!/bin/bash
# テストのビルドと実行。画面 (DISPLAY) と 127.0.0.1 の NTP サーバー (stubs/chrony.conf) が要る: README を参照
set -e
cd "$(dirname "$0")/.."
dotnet build tests/ExifDate1.Tests.vbproj -nologo -v q
cd tests/bin/Debug/net48
MONO_IOMAP=all LANG=ja_JP.UTF-8 mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" ExifDate1.Tests.exe -noshadow
