#!/usr/bin/env bash
# Starts, on 127.0.0.1 only, the servers the tests talk to (installed by .ci/run):
# each part's tests add their server here.
set -u
cd "$(dirname "$0")"
case "${1:-start}" in
  start) ;;
esac
exit 0
