#!/bin/sh
# テストをビルドし、新しいホームフォルダー (プログラムの Documents・設定・Desktop) で実行する
set -e
cd "$(dirname "$0")/.."
dotnet build tests/part.Tests.vbproj
sh stubs/printer.sh
export NUGET_PACKAGES="${NUGET_PACKAGES:-$HOME/.nuget/packages}" DOTNET_CLI_HOME="${DOTNET_CLI_HOME:-$HOME}"
export HOME="$(mktemp -d)" MONO_IOMAP=all
xvfb-run -a dotnet test tests/part.Tests.vbproj --no-build "$@"
