#!/bin/sh
# Builds both programs and the tests, lays the stand-ins out beside them and runs every test
# under Xvfb; the last line is "N passed, N failed". Extra arguments pick tests by name.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -v q -nologo
out=tests/bin/Debug/net48
rm -rf "$out/data" "$out/pristine"
sh stubs/install.sh "$out"
cd "$out"
export MONO_IOMAP=all USER32_WINDOWS="$PWD/windows" HOME="$PWD/home"
# No sound card here: Mono's sound player spins forever unless ALSA's default device opens.
mkdir -p "$HOME" && echo 'pcm.!default { type null }' > "$HOME/.asoundrc"
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono Tests.exe "$@" 2>stderr.log
