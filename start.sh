#!/usr/bin/env bash
# Starts the stand-in server on 127.0.0.1:8089 (unless it runs already), then the program with allaBex.txt, which points every URL at it.
# "bash start.sh 2" starts a second participant with settings of its own; "bash start.sh 3 presenter.txt" one with the
# config that lets it present (viewer_admin,1). Without a display it runs in Xvfb.
set -e
cd "$(dirname "$0")"
n=${1:-1}
out=002_allaBex/src/bin/Debug/net48
dotnet build -nologo -v q stubs/server/allaBexServer.vbproj >/dev/null
dotnet build -nologo -v q 002_allaBex/src/allaBex.vbproj >/dev/null
export MONO_IOMAP=all
if ! (exec 3<>/dev/tcp/127.0.0.1/8089) 2>/dev/null; then
  mono stubs/server/bin/Debug/net48/allaBexServer.exe 8089 stubs/server/bin/Debug/net48/data "$HOME/.allaBex/server" &
  sleep 2
fi
run="mono $out/allaBex.exe $out/${2:-allaBex.txt}"
[ -n "${DISPLAY:-}" ] || run="xvfb-run -a -s '-screen 0 1280x1024x24' $run"
# each participant keeps its settings (Mono's registry lives under HOME) in a home of its own, and is a user of its own
# (My.Application's single-instance check is per user)
mkdir -p "$HOME/.allaBex/participant$n"
HOME="$HOME/.allaBex/participant$n" USER="participant$n" eval exec "$run"
